/*
 * Shows two grids side by side for handing settings from currently connected LAN devices over to
 * newly found ones. The left grid lists mOldLanRepository, and the right grid lists the items of
 * mNewLanRepository whose model name matches the selected left row. Clicking a left row refilters
 * the right grid through UpdateGridView, and that row's detail-settings button opens a modal
 * DetailSettingFrm for its instrument and serial. Ticking the take-over checkbox on a right row
 * pairs it with the selected left row. The pairing is held in two places that the mouse handler
 * updates together: the left row's Tag and the new item's IsReplaceLAN flag. GetReplaceModels
 * turns those Tags into the result list, pairing each left row with the repository item at the
 * same index.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XComponents;
using MonitoringLibrary.XController;
using MonitoringLibrary.XHelper;
using PluginContract.Helper;
using static MonitoringLibrary.CommonDefine;
using static PluginContract.Helper.MessageHelper;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// 測定機器設定画面
    /// </summary>
    [Docking(DockingBehavior.Ask)]
    public partial class UcLanListView : UserControl
    {
        /// <summary>Main画面用コントローラー</summary>
        private MainViewController mController;

        /// <summary>レイアウト画面用コントローラー</summary>
        private MapEditorBaseController mMapEditorController;

        /// <summary>今接続しているLAN機器一覧</summary>
        private List<LanInterface> mOldLanRepository = new List<LanInterface>();
        /// <summary>新しく発見したLAN機器一覧</summary>
        private List<LanInterface> mNewLanRepository = new List<LanInterface>();

        /// <summary>今接続しているLAN機器一覧のバインドソース</summary>
        private BindingSource mOldLanBindingSource;
        /// <summary>新しく発見したLAN機器一覧のバインドソース</summary>
        private BindingSource mNewLanBindingSource;

        /// <summary>各機器の詳細設定ボタンを押下した時、最新のチャネルタイプ情報</summary>
        private Dictionary<string, List<BRILAVEL.GENNECT.One.Common.Model.ChannelInfo>> mSelectedChannels;

        /// <summary>機器に設定した値</summary>
        private Dictionary<string, object> mMeasMemberSettings;

        /// <summary>選択状態となっているの色</summary>
        Color mSelectDarkColor = Color.LightGray;

        /// <summary>コンストラクタ</summary>
        public UcLanListView(Dictionary<string, object> parameter)
        {
            // Each entry is read with the dictionary indexer, so a missing key throws
            // KeyNotFoundException. An entry of the wrong type becomes null through the as cast.
            mController = parameter["controller"] as MainViewController;
            mMapEditorController = parameter["MapEditorBaseController"] as MapEditorBaseController;

            // The grids bind through BindingSource wrappers over the caller's lists, with an empty
            // data member. Left-grid row i therefore shows mOldLanRepository[i], and
            // GetReplaceModels depends on that index match.
            mOldLanRepository = parameter["OldLanRepository"] as List<LanInterface>;
            mOldLanBindingSource = new BindingSource(mOldLanRepository, string.Empty);
            // The right grid starts bound to the whole new list, until UpdateGridView first
            // replaces its data source.
            mNewLanRepository = parameter["NewLanRepository"] as List<LanInterface>;
            mNewLanBindingSource = new BindingSource(mNewLanRepository, string.Empty);

            // Both dictionaries are looked up with keys of the form instrument#serial when the
            // detail-settings button is pressed.
            mSelectedChannels = parameter["SelectedChannels"] as Dictionary<string, List<BRILAVEL.GENNECT.One.Common.Model.ChannelInfo>>;
            mMeasMemberSettings = parameter["MeasMemberSettings"] as Dictionary<string, object>;

            // 前回チェック一覧情報を格納しないため、ここでクリア
            for (int i = 0; i < mNewLanRepository.Count; i++)
            {
                // Resetting every flag here makes each new item start unpaired, which matches the
                // null Tags that InitializeDgvOld gives every left row.
                mNewLanRepository[i].IsReplaceLAN = false;
            }

            // InitializeComponent must run first because it creates the grids that the next two
            // calls configure. Events are attached only after both grids have their columns.
            InitializeComponent();
            InitializeDgvOld();
            InitializeDgvNew();
            SubscribeEvent();
        }

        /// <summary>
        /// 画面を更新
        /// </summary>
        public void UpdateGridView()
        {
            // 更新する前に、選択状態を取得
            int oldSelectRowIndex = 0;  //dgvOldListが未選択の場合は初期選択行の0を選択行とした処理へ
            // Holds references to the same LanInterface objects as mNewLanRepository, so flags
            // changed through the right grid reach the shared list.
            List<LanInterface> dataSource_new = new List<LanInterface>();

            // With MultiSelect off and full-row selection, at most one row is selected. When none
            // is, row 0 of the left grid is used, so the lines below read row 0 and expect the
            // left grid to have at least one row.
            if (dgvOldList.SelectedRows.Count != 0)
            {
                oldSelectRowIndex = dgvOldList.SelectedRows[0].Index;
            }

            // Compares the model names that CommonFunc.GetModelName returns for the selected left
            // row's hidden Instrument cell and for each new item. Only items with an equal result
            // are kept, so the right grid shows candidates of the same model.
            string oldInst = CommonFunc.GetModelName(dgvOldList["Instrument", oldSelectRowIndex].Value as string);
            for (int i = 0; i < mNewLanRepository.Count; i++)
            {
                LanInterface item = mNewLanRepository[i];
                // The new item's Instrument is read through IInstInterface.
                string instrument = CommonFunc.GetModelName(((IInstInterface)item).Instrument);
                if (oldInst == instrument)
                {
                    dataSource_new.Add(item);
                }
            }

            // Assigning a fresh list replaces the BindingSource bound in InitializeDgvNew. After
            // the first call the right grid shows only this filtered set, in mNewLanRepository
            // order.
            dgvNewList.DataSource = dataSource_new;

            for (int i = 0; i < dgvNewList.Rows.Count; i++)
            {
                // Tag gives each right row its item directly, and DgvNewList_CellMouseClick
                // compares these Tags by reference with the left rows' Tags.
                dgvNewList.Rows[i].Tag = dataSource_new[i];
                // A row is shaded mSelectDarkColor only when its item is flagged and the selected
                // left row does not hold it, meaning another left row has already taken it. Free
                // items and the selected row's own pick keep the normal background. Example: with
                // left rows A (selected) and B, where B.Tag = N, N is shaded and A's pick shows
                // normally.
                if (dgvOldList.Rows[oldSelectRowIndex].Tag != dgvNewList.Rows[i].Tag
                  && (dgvNewList.Rows[i].Tag as LanInterface).IsReplaceLAN)
                {
                    dgvNewList.Rows[i].DefaultCellStyle.BackColor = mSelectDarkColor;
                }
                else
                {
                    dgvNewList.Rows[i].DefaultCellStyle.BackColor = dgvNewList.DefaultCellStyle.BackColor;
                }
                // Setting SelectionBackColor to the row's BackColor keeps a selected row looking
                // the same as its shading.
                dgvNewList.Rows[i].DefaultCellStyle.SelectionBackColor = dgvNewList.Rows[i].DefaultCellStyle.BackColor;
                dgvNewList.InvalidateRow(i); //これを入れないと、ReadOnlyの状態が反映しない
            }

            // Clearing the current cell and the selection leaves no right row highlighted after
            // each refresh.
            dgvNewList.CurrentCell = null;
            dgvNewList.ClearSelection();
        }

        /// <summary>
        /// 各種画面イベントを登録
        /// </summary>
        private void SubscribeEvent()
        {
            // CellClick on the left grid drives both the refiltering and the detail-settings
            // dialog. Both grids share MonitoringHelper.FormatIconCell for cell formatting.
            dgvOldList.CellClick += new DataGridViewCellEventHandler(DgvOldList_CellClick);
            dgvOldList.CellFormatting += MonitoringHelper.FormatIconCell;
            dgvNewList.CellFormatting += MonitoringHelper.FormatIconCell;
            // The take-over toggle is handled in CellMouseClick, which the grid raises only for
            // mouse clicks, so the pairing logic runs only on a mouse click.
            dgvNewList.CellClick += new DataGridViewCellEventHandler(DgvNewList_CellClick);
            dgvNewList.CellMouseClick += new DataGridViewCellMouseEventHandler(DgvNewList_CellMouseClick);
        }

        /// <summary>
        /// DataGridView（ECM機器一覧）を初期化
        /// </summary>
        private void InitializeDgvOld()
        {
            #region 備忘録
            // InstrumentPortは表示用カラムであり、GENNECT ONEでは機器の型名が入っている。
            // PortはSSUの場合にのみ利用しており、GENNECT ONEには関係がない。

            // SSUの時、以下の情報として利用する。
            // IpAddress       :"G1-00-xxx"
            // Port            :"0"
            // Instrument      :"LR8450"
            // InstrumentId    :"S-00-xxx"
            // Serial          :"1234"
            // Uuid            :"xyz"

            // GENNECT ONEの時、以下の情報として利用する。
            // IpAddress       :"0.0.0.0"
            // Port            :"0"
            // Instrument      :"LR8450"
            // InstrumentId    :"S-00-xxx"
            // Serial          :"1234"
            // Uuid            :""
            #endregion

            dgvOldList.Columns.Clear();
            // With automatic column generation off, the bound list adds no columns of its own.
            // Only the columns added below appear, each bound by its DataPropertyName.
            dgvOldList.AutoGenerateColumns = false;
            dgvOldList.AutoSize = true;
            dgvOldList.AllowUserToAddRows = false;
            dgvOldList.AllowUserToDeleteRows = false;
            dgvOldList.AllowUserToResizeRows = false;
            // Fill mode shares the spare width among visible columns whose own AutoSizeMode is not
            // None, in proportion to FillWeight. The icon and ready-image columns set None and
            // keep fixed widths.
            dgvOldList.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            dgvOldList.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;
            dgvOldList.BackgroundColor = SystemColors.Control;
            dgvOldList.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal;
            // DisableResizing keeps the header at the fixed 35 set here instead of letting it grow
            // to fit the header text.
            dgvOldList.ColumnHeadersHeight = 35;    //Defultは32
            dgvOldList.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            // Single selection with full-row select is what lets UpdateGridView and
            // DgvNewList_CellMouseClick treat SelectedRows[0] as the one chosen left row.
            dgvOldList.MultiSelect = false;
            dgvOldList.RowHeadersVisible = false;
            dgvOldList.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            // Only the left grid gets a grid-wide selection colour. The right grid sets its
            // selection colour per row in UpdateGridView.
            dgvOldList.DefaultCellStyle.SelectionBackColor = Color.FromArgb(205, 213, 235);
            dgvOldList.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText;
            dgvOldList.DataSource = mOldLanBindingSource;

            #region キーの隠しカラム
            // チェックボックス
            DataGridViewCheckBoxColumn dgvChekedColumn = new DataGridViewCheckBoxColumn()
            {
                Name = "IsChecked",
                HeaderText = string.Empty,
                Resizable = DataGridViewTriState.False,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                MinimumWidth = 2,
                Width = 2,
                DataPropertyName = "IsChecked",
                ReadOnly = true,
                Visible = false
            };

            // 機器ID(チェック済みの場合は、黄色のIDを表示する, チェック状態以外(GraySICとは、色を明確的に変える))
            DataGridViewTagtextColumn dgvIconIdColumn = new DataGridViewTagtextColumn()
            {
                Name = "Icon",
                DataPropertyName = "Icon",
                Visible = false
            };

            //アイコンImage(画面上では、黄色アイコンに変換する)
            DataGridViewImageColumn dgvIconImageColumn = new DataGridViewImageColumn()
            {
                Name = "IconObj",
                HeaderText = string.Empty,
                ReadOnly = true,
                Resizable = DataGridViewTriState.False,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 50,
                MinimumWidth = 50,
                ImageLayout = DataGridViewImageCellLayout.Zoom,
                DefaultCellStyle = { NullValue = null, Alignment = DataGridViewContentAlignment.MiddleCenter },
                DataPropertyName = "IconObj",
                Visible = true
            };
            #endregion

            // 機器IPアドレス
            BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn dgvIpAddressColumn = new BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn()
            {
                Name = "IpAddress",
                HeaderText = Properties.Resources.Txt_Instrument_IpAddress,
                ReadOnly = true,
                Resizable = DataGridViewTriState.True,
                SortMode = DataGridViewColumnSortMode.NotSortable,
                DataPropertyName = "Ip",
                Visible = true
            };
            // The chained assignment gives both properties 100: MinimumWidth is assigned first,
            // and its value then goes to Width. Fill mode can widen this column but never shrink
            // it below 100.
            dgvIpAddressColumn.Width = dgvIpAddressColumn.MinimumWidth = 100;

            #region 隠しカラム
            // ポートNo
            DataGridViewTextBoxColumn dgvPortColumn = new DataGridViewTextBoxColumn()
            {
                Name = "Port",
                HeaderText = string.Empty,
                DataPropertyName = "Port",
                Visible = false
            };
            #endregion

            // 機器の型名
            DataGridViewTextBoxColumn dgvInstrument = new DataGridViewTextBoxColumn()
            {
                Name = "InstrumentPort",
                ReadOnly = true,
                HeaderText = Properties.Resources.Txt_Instrument_Instrument,
                DataPropertyName = "InstrumentPort",
                Visible = true
            };
            // Width and MinimumWidth both become 80 here, while the right grid uses 90 for the
            // same column.
            dgvInstrument.Width = dgvInstrument.MinimumWidth = 80;

            #region 隠しカラム
            // Instrument情報（本来ならIDに入る型式)
            DataGridViewTextBoxColumn dgvInstrumentCol = new DataGridViewTextBoxColumn()
            {
                Name = "Instrument",
                HeaderText = string.Empty,
                DataPropertyName = "Instrument",
                Visible = false
            };

            // Serial情報（本来ならIDに入る型式)
            DataGridViewTextBoxColumn dgvSerialCol = new DataGridViewTextBoxColumn()
            {
                Name = "Serial",
                HeaderText = string.Empty,
                DataPropertyName = "Serial",
                Visible = false
            };
            #endregion

            // 機器ID
            BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn dgvInstrumentIdCol = new BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn()
            {
                Name = "InstrumentIdLan",
                ReadOnly = true,
                HeaderText = string.Empty,
                WatermarkText = Properties.Resources.Txt_DeviceSelection_SelectInstrument,
                SortMode = DataGridViewColumnSortMode.NotSortable,
                FillWeight = 180F,
                DataPropertyName = "InstrumentId",
                Visible = true
            };
            // FillWeight 180 against the default 100 gives this column the largest share of the
            // fill width. The visible fill columns here are IpAddress, InstrumentPort,
            // InstrumentIdLan and DetailSettings, with weights 100+100+180+100 = 480. This column
            // therefore gets roughly 180/480 = 37.5% of the fill width, never less than 160.
            dgvInstrumentIdCol.Width = dgvInstrumentIdCol.MinimumWidth = 160; // 表示回避

            // Logger-Javaへのリンク
            DataGridViewLinkColumn dgvLinkColumn = new DataGridViewLinkColumn()
            {
                Name = "Link",
                HeaderText = string.Empty,
                FillWeight = 200F,
                MinimumWidth = 80,
                TrackVisitedState = true,
                Visible = false
            };
            #region 隠しカラム
            // データ取得可能な状態
            DataGridViewCheckBoxColumn dgvReadyCol = new DataGridViewCheckBoxColumn()
            {
                Name = "Ready",
                HeaderText = string.Empty,
                DataPropertyName = "Ready",
                Visible = false
            };

            // ReadyがTrueの時のモジュール情報
            DataGridViewTextBoxColumn dgvReadyState = new DataGridViewTextBoxColumn()
            {
                Name = "ReadyState",
                HeaderText = string.Empty,
                DataPropertyName = "ReadyState",
                Visible = false
            };

            // Readyアイコン
            DataGridViewImageColumn dgvReadyObj = new DataGridViewImageColumn()
            {
                Name = "ReadyObj",
                HeaderText = string.Empty,
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                MinimumWidth = 30,
                Width = 30,
                ImageLayout = DataGridViewImageCellLayout.Zoom,
                DefaultCellStyle = { NullValue = null, Alignment = DataGridViewContentAlignment.MiddleCenter },
                CellTemplate = { Style = { Padding = new Padding(2, 2, 2, 2) } },
                DataPropertyName = "ReadyObj",
                Visible = false
            };
            #endregion

            // 詳細設定
            DataGridViewButtonColumn dgvSetCol = new DataGridViewButtonColumn()
            {
                Name = "DetailSettings",
                HeaderText = string.Empty,
                MinimumWidth = 60,
                Width = 60,
                DefaultCellStyle = { Alignment = DataGridViewContentAlignment.MiddleCenter },
                CellTemplate = { Style = { Padding = new Padding(2, 2, 2, 2) } },
                DataPropertyName = "MeasDetailSettingsBtn",
                Text = Properties.Resources.Txt_DetailSettings,
                UseColumnTextForButtonValue = true,
                Visible = true //Lan機器はfalse
            };

            #region 隠しカラム
            // SSU機器の場合のペアリング済みの機器ID
            DataGridViewTextBoxColumn dgvUuidCol = new DataGridViewTextBoxColumn()
            {
                Name = "Uuid",
                MinimumWidth = 2,
                Width = 2,
                Resizable = DataGridViewTriState.False,
                HeaderText = string.Empty,
                DataPropertyName = "Uuid",
                Visible = false
            };

            // Ftpファイルの取得処理をサポートしているか（false: 取得できない、true：取得可能）
            DataGridViewTextBoxColumn dgvIsFtpFileSupportedCol = new DataGridViewTextBoxColumn()
            {
                Name = "IsFtpFileSupported",
                MinimumWidth = 2,
                Width = 2,
                Resizable = DataGridViewTriState.False,
                HeaderText = string.Empty,
                DataPropertyName = "IsFtpFileSupported",
                Visible = false
            };

            // コントロール処理（リモート制御設定・変更）をサポートしているか（false: 取得できない、true：制御可能）
            DataGridViewTextBoxColumn dgvIsRemoteControlSupportedCol = new DataGridViewTextBoxColumn()
            {
                Name = "IsRemoteControlSupported",
                MinimumWidth = 2,
                Width = 2,
                Resizable = DataGridViewTriState.False,
                HeaderText = string.Empty,
                DataPropertyName = "IsRemoteControlSupported",
                Visible = false
            };
            #endregion

            // 各列コンポーネントに追加
            dgvOldList.Columns.Add(dgvChekedColumn);
            // Hidden columns still carry bound values. The handlers read the Instrument and Serial
            // cells by name to build instrument#serial keys, so those columns must stay in the
            // grid even though they are never shown.
            dgvOldList.Columns.Add(dgvReadyCol);
            dgvOldList.Columns.Add(dgvReadyState);
            dgvOldList.Columns.Add(dgvReadyObj);
            dgvOldList.Columns.Add(dgvIconIdColumn);
            dgvOldList.Columns.Add(dgvIconImageColumn);
            dgvOldList.Columns.Add(dgvIpAddressColumn);
            dgvOldList.Columns.Add(dgvPortColumn);
            dgvOldList.Columns.Add(dgvInstrument);
            dgvOldList.Columns.Add(dgvInstrumentCol);
            dgvOldList.Columns.Add(dgvSerialCol);
            dgvOldList.Columns.Add(dgvInstrumentIdCol);
            dgvOldList.Columns.Add(dgvLinkColumn);
            // Set once the column is in the grid: Mono's setters reach the grid.
            dgvLinkColumn.LinkBehavior = LinkBehavior.HoverUnderline;
            // With UseColumnTextForLinkValue false, link cells show their own values rather than
            // this column text. The column itself is hidden.
            dgvLinkColumn.Text = Properties.Resources.Txt_Lan_LoggerJavaSetting;
            dgvLinkColumn.UseColumnTextForLinkValue = false;
            // DetailSettings is visible in this grid only, and DgvOldList_CellClick recognises a
            // press on it by column Name.
            dgvOldList.Columns.Add(dgvSetCol); 
            dgvOldList.Columns.Add(dgvUuidCol);
            dgvOldList.Columns.Add(dgvIsFtpFileSupportedCol);
            dgvOldList.Columns.Add(dgvIsRemoteControlSupportedCol);

            //前回バインディングによって復元された行のTagを初期化
            for (int iRow = 0; iRow < dgvOldList.Rows.Count; iRow++)
            {
                // A null Tag means the left row has no take-over partner, and GetReplaceModels
                // emits such rows with a null key.
                dgvOldList.Rows[iRow].Tag = null;
            }
        }

        /// <summary>
        /// DataGridView（新しく見つけた機器一覧）を初期化
        /// </summary>
        private void InitializeDgvNew()
        {
            #region 備忘録
            // InstrumentPortは表示用カラムであり、GENNECT ONEでは機器の型名が入っている。
            // PortはSSUの場合にのみ利用しており、GENNECT ONEには関係がない。

            // SSUの時、以下の情報として利用する。
            // IpAddress       :"G1-00-xxx"
            // Port            :"0"
            // Instrument      :"LR8450"
            // InstrumentId    :"S-00-xxx"
            // Serial          :"1234"
            // Uuid            :"xyz"

            // GENNECT ONEの時、以下の情報として利用する。
            // IpAddress       :"0.0.0.0"
            // Port            :"0"
            // Instrument      :"LR8450"
            // InstrumentId    :"S-00-xxx"
            // Serial          :"1234"
            // Uuid            :""
            #endregion

            dgvNewList.Columns.Clear();
            // Set up like the left grid, with three differences: the detail-settings button is
            // hidden, there is no grid-wide selection colour, and a take-over checkbox column is
            // added last.
            dgvNewList.AutoGenerateColumns = false;
            dgvNewList.AutoSize = true;
            dgvNewList.AllowUserToAddRows = false;
            dgvNewList.AllowUserToDeleteRows = false;
            dgvNewList.AllowUserToResizeRows = false;
            dgvNewList.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            dgvNewList.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;
            dgvNewList.BackgroundColor = SystemColors.Control;
            dgvNewList.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal;
            dgvNewList.ColumnHeadersHeight = 35;    //Defultは32
            dgvNewList.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            dgvNewList.MultiSelect = false;
            dgvNewList.RowHeadersVisible = false;
            dgvNewList.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvNewList.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText;
            // This BindingSource over the whole mNewLanRepository is what the grid shows until
            // UpdateGridView first replaces it with a filtered list.
            dgvNewList.DataSource = mNewLanBindingSource;

            #region キーの隠しカラム
            // チェックボックス
            DataGridViewCheckBoxColumn dgvChekedColumn = new DataGridViewCheckBoxColumn()
            {
                Name = "IsChecked",
                HeaderText = string.Empty,
                Resizable = DataGridViewTriState.False,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                MinimumWidth = 2,
                Width = 2,
                DataPropertyName = "IsChecked",
                ReadOnly = true,
                Visible = false
            };

            // 機器ID(チェック済みの場合は、黄色のIDを表示する, チェック状態以外(GraySICとは、色を明確的に変える))
            DataGridViewTagtextColumn dgvIconIdColumn = new DataGridViewTagtextColumn()
            {
                Name = "Icon",
                DataPropertyName = "Icon",
                Visible = false
            };

            //アイコンImage(画面上では、黄色アイコンに変換する)
            DataGridViewImageColumn dgvIconImageColumn = new DataGridViewImageColumn()
            {
                Name = "IconObj",
                HeaderText = string.Empty,
                ReadOnly = true,
                Resizable = DataGridViewTriState.False,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 50,
                ImageLayout = DataGridViewImageCellLayout.Zoom,
                DefaultCellStyle = { NullValue = null, Alignment = DataGridViewContentAlignment.MiddleCenter },
                DataPropertyName = "IconObj",
                Visible = true
            };
            #endregion

            // 機器IPアドレス
            BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn dgvIpAddressColumn = new BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn()
            {
                Name = "IpAddress",
                HeaderText = Properties.Resources.Txt_Instrument_IpAddress,
                ReadOnly = true,
                Resizable = DataGridViewTriState.True,
                SortMode = DataGridViewColumnSortMode.NotSortable,
                WatermarkText = Properties.Resources.Txt_Instrument_Watermark_IpAddress,
                DataPropertyName = "Ip",
                Visible = true
            };
            // Same 100-pixel width and floor as the left grid's IP column. Here a watermark text
            // is also set.
            dgvIpAddressColumn.Width = dgvIpAddressColumn.MinimumWidth = 100;

            #region 隠しカラム
            // ポートNo
            DataGridViewTextBoxColumn dgvPortColumn = new DataGridViewTextBoxColumn()
            {
                Name = "Port",
                HeaderText = string.Empty,
                DataPropertyName = "Port",
                Visible = false
            };
            #endregion

            // 機器の型名
            DataGridViewTextBoxColumn dgvInstrument = new DataGridViewTextBoxColumn()
            {
                Name = "InstrumentPort",
                ReadOnly = true,
                HeaderText = Properties.Resources.Txt_Instrument_Instrument,
                DataPropertyName = "InstrumentPort",
                Visible = true
            };
            // Width and floor of 90 here, against 80 for this column in the left grid.
            dgvInstrument.Width = dgvInstrument.MinimumWidth = 90;

            #region 隠しカラム
            // Instrument情報（本来ならIDに入る型式)
            DataGridViewTextBoxColumn dgvInstrumentCol = new DataGridViewTextBoxColumn()
            {
                Name = "Instrument",
                HeaderText = string.Empty,
                DataPropertyName = "Instrument",
                Visible = false
            };

            // Serial情報（本来ならIDに入る型式)
            DataGridViewTextBoxColumn dgvSerialCol = new DataGridViewTextBoxColumn()
            {
                Name = "Serial",
                HeaderText = string.Empty,
                DataPropertyName = "Serial",
                Visible = false
            };
            #endregion

            // 機器ID
            BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn dgvInstrumentIdCol = new BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn()
            {
                Name = "InstrumentIdLan",
                ReadOnly = true,
                HeaderText = string.Empty,
                WatermarkText = Properties.Resources.Txt_DeviceSelection_SelectInstrument,
                SortMode = DataGridViewColumnSortMode.NotSortable,
                FillWeight = 180F,
                DataPropertyName = "InstrumentId",
                Visible = true
            };
            // The visible fill columns in this grid are IpAddress, InstrumentPort, InstrumentIdLan
            // and IsReplaceLAN. With weights 100+100+180+100, this column again gets about 180/480
            // of the fill width, no less than 160.
            dgvInstrumentIdCol.Width = dgvInstrumentIdCol.MinimumWidth = 160; // 表示回避

            // Logger-Javaへのリンク
            DataGridViewLinkColumn dgvLinkColumn = new DataGridViewLinkColumn()
            {
                Name = "Link",
                HeaderText = string.Empty,
                FillWeight = 200F,
                MinimumWidth = 80,
                TrackVisitedState = true,
                Visible = false
            };
            #region 隠しカラム
            // データ取得可能な状態
            DataGridViewCheckBoxColumn dgvReadyCol = new DataGridViewCheckBoxColumn()
            {
                Name = "Ready",
                HeaderText = string.Empty,
                DataPropertyName = "Ready",
                Visible = false
            };

            // ReadyがTrueの時のモジュール情報
            DataGridViewTextBoxColumn dgvReadyState = new DataGridViewTextBoxColumn()
            {
                Name = "ReadyState",
                HeaderText = string.Empty,
                DataPropertyName = "ReadyState",
                Visible = false
            };

            // Readyアイコン
            DataGridViewImageColumn dgvReadyObj = new DataGridViewImageColumn()
            {
                Name = "ReadyObj",
                HeaderText = string.Empty,
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                MinimumWidth = 30,
                Width = 30,
                ImageLayout = DataGridViewImageCellLayout.Zoom,
                DefaultCellStyle = { NullValue = null, Alignment = DataGridViewContentAlignment.MiddleCenter },
                CellTemplate = { Style = { Padding = new Padding(2, 2, 2, 2) } },
                DataPropertyName = "ReadyObj",
                Visible = false
            };
            #endregion
            // 詳細設定
            DataGridViewButtonColumn dgvSetCol = new DataGridViewButtonColumn()
            {
                Name = "DetailSettings",
                HeaderText = string.Empty,
                MinimumWidth = 2,
                Width = 2, //表示回避
                DefaultCellStyle = { Alignment = DataGridViewContentAlignment.MiddleCenter },
                CellTemplate = { Style = { Padding = new Padding(2, 2, 2, 2) } },
                DataPropertyName = "MeasDetailSettingsBtn",
                Text = Properties.Resources.Txt_DetailSettings,
                UseColumnTextForButtonValue = true,
                Visible = false // 表示回避
            };

            #region 隠しカラム
            // SSU機器の場合のペアリング済みの機器ID
            DataGridViewTextBoxColumn dgvUuidCol = new DataGridViewTextBoxColumn()
            {
                Name = "Uuid",
                MinimumWidth = 2,
                Width = 2,
                Resizable = DataGridViewTriState.False,
                HeaderText = string.Empty,
                DataPropertyName = "Uuid",
                Visible = false
            };

            // Ftpファイルの取得処理をサポートしているか（false: 取得できない、true：取得可能）
            DataGridViewTextBoxColumn dgvIsFtpFileSupportedCol = new DataGridViewTextBoxColumn()
            {
                Name = "IsFtpFileSupported",
                MinimumWidth = 2,
                Width = 2,
                Resizable = DataGridViewTriState.False,
                HeaderText = string.Empty,
                DataPropertyName = "IsFtpFileSupported",
                Visible = false
            };

            // コントロール処理（リモート制御設定・変更）をサポートしているか（false: 取得できない、true：制御可能）
            DataGridViewTextBoxColumn dgvIsRemoteControlSupportedCol = new DataGridViewTextBoxColumn()
            {
                Name = "IsRemoteControlSupported",
                MinimumWidth = 2,
                Width = 2,
                Resizable = DataGridViewTriState.False,
                HeaderText = string.Empty,
                DataPropertyName = "IsRemoteControlSupported",
                Visible = false
            };
            #endregion

            // 引継チェックボックス
            DataGridViewCheckBoxColumn dgvIsReplaceCol = new DataGridViewCheckBoxColumn()
            {
                Name = "IsReplaceLAN",
                Resizable = DataGridViewTriState.True,
                SortMode = DataGridViewColumnSortMode.NotSortable,
                HeaderText = Properties.Resources.Txt_Lan_TakeOverFlag,
                DataPropertyName = "IsReplaceLAN",
                MinimumWidth = 70, // 表示回避
                Visible = true,
                ReadOnly = true
            };

            // 各列コンポーネントに追加
            dgvNewList.Columns.Add(dgvChekedColumn);
            // Same column order as the left grid, with IsReplaceLAN appended. The handlers find
            // columns by Name, so the order only affects display.
            dgvNewList.Columns.Add(dgvReadyCol);
            dgvNewList.Columns.Add(dgvReadyState);
            dgvNewList.Columns.Add(dgvReadyObj);
            dgvNewList.Columns.Add(dgvIconIdColumn);
            dgvNewList.Columns.Add(dgvIconImageColumn);
            dgvNewList.Columns.Add(dgvIpAddressColumn);
            dgvNewList.Columns.Add(dgvPortColumn);
            dgvNewList.Columns.Add(dgvInstrument);
            dgvNewList.Columns.Add(dgvInstrumentCol);
            dgvNewList.Columns.Add(dgvSerialCol);
            dgvNewList.Columns.Add(dgvInstrumentIdCol);
            dgvNewList.Columns.Add(dgvLinkColumn);
            // Set once the column is in the grid: Mono's setters reach the grid.
            dgvLinkColumn.LinkBehavior = LinkBehavior.HoverUnderline;
            dgvLinkColumn.Text = Properties.Resources.Txt_Lan_LoggerJavaSetting;
            dgvLinkColumn.UseColumnTextForLinkValue = false;
            // The button column is added hidden, so this grid shows no detail-settings button and
            // no handler of this grid reacts to it.
            dgvNewList.Columns.Add(dgvSetCol);
            dgvNewList.Columns.Add(dgvUuidCol);
            dgvNewList.Columns.Add(dgvIsFtpFileSupportedCol);
            dgvNewList.Columns.Add(dgvIsRemoteControlSupportedCol);
            // IsReplaceLAN is read-only, so a click never changes the cell by itself.
            // DgvNewList_CellMouseClick flips the bound item's flag and redraws the row.
            dgvNewList.Columns.Add(dgvIsReplaceCol);
        }

        /// <summary>
        /// DataGridView（ECM機器一覧）のセルをクリック
        /// </summary>
        private void DgvOldList_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Clicks on the column-header row (RowIndex -1) or the row-header column (ColumnIndex
            // -1) are ignored.
            DataGridView dgv = sender as DataGridView;
            if (dgv == null || e.RowIndex < 0 || e.ColumnIndex < 0) { return; }


            // Every accepted click, on any column, first refilters the right grid to match the
            // selected left row, and only then is the button column checked.
            UpdateGridView();

            #region 詳細設定ボタンをクリック
            // Only the DetailSettings column opens the dialog. Clicks on other columns stop after
            // the refresh.
            if (dgv.Columns[e.ColumnIndex].Name == "DetailSettings")
            {
                Dictionary<string, List<BRILAVEL.GENNECT.One.Common.Model.ChannelInfo>> selectedChannelsTemp;
                // The hidden Instrument and Serial cells of the clicked row supply the key. If
                // either cell is of another type or has a null value, the click ends with nothing
                // shown.
                DataGridViewTextBoxCell instrument = dgv.Rows[e.RowIndex].Cells["Instrument"] as DataGridViewTextBoxCell;     //カラム名"Instrument"の値
                DataGridViewTextBoxCell serial = dgv.Rows[e.RowIndex].Cells["Serial"] as DataGridViewTextBoxCell;             //カラム名"Serial"の値
                if (instrument == null || serial == null) { return; }
                if (instrument.Value == null || serial.Value == null) { return; }

                //該当したモジュールで、最新のチャネルタイプ情報を取得する
                if (!mSelectedChannels.ContainsModelSerialChanels(
                    $"{instrument.Value}#{serial.Value}",
                    out selectedChannelsTemp)) { return; }


                // Execution reaches here only when ContainsModelSerialChanels returns true for the
                // instrument#serial key. Its out value, selectedChannelsTemp, is passed to the
                // dialog.
                int comID;
                int moduleID;
                // GetComModID fills comID and moduleID from the instrument and serial strings.
                // That pair selects the module passed to the dialog, and a null module ends the
                // click.
                mController.RTMainController.GENNECTXSSU_Combine.GetComModID((string)instrument.Value, (string)serial.Value, out comID, out moduleID);
                Brilavel.SmartSite.MainObject.ClassMeasModule dev = SSUSetting.SystemManager.GetMeasModule(comID, moduleID);
                if (dev == null) { return; }

                // The same instrument#serial key names the module to the dialog and indexes
                // mMeasMemberSettings.
                string partseList = $"{instrument.Value}#{serial.Value}";

                Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting[] curSettings = null;
                // With no entry, or with an entry of another type, curSettings stays null and the
                // dialog receives null settings.
                if (mMeasMemberSettings.ContainsKey(partseList))
                {
                    curSettings = mMeasMemberSettings[partseList] as Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting[];
                }

                #region 詳細設定ダイアログを表示する
                // The using block disposes the form after the modal dialog closes. Passing this as
                // owner gives CenterParent a parent to centre on.
                using (DetailSettingFrm refFrm = new DetailSettingFrm(partseList, selectedChannelsTemp, dev, true, curSettings))
                {
                    refFrm.StartPosition = FormStartPosition.CenterParent;
                    refFrm.ShowDialog(this);
                }
                #endregion
            }
            #endregion

        }

        /// <summary>
        /// DataGridView（新しく見つけた機器一覧）のセルをクリック
        /// </summary>
        private void DgvNewList_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            DataGridView dgv = sender as DataGridView;
            if (dgv == null || e.RowIndex < 0 || e.ColumnIndex < 0) { return; }

            // Both paths below return without changing any state. Flipping IsReplaceLAN happens in
            // DgvNewList_CellMouseClick.
            if (dgv.Columns[e.ColumnIndex].Name == "IsReplaceLAN")
            {
                if (dgv.Rows[e.RowIndex].ReadOnly)
                {
                    return;
                }
            }


            return;
        }

        /// <summary>
        /// DataGridView（新しく見つけた機器一覧）のセルをChecked
        /// </summary>
        private void DgvNewList_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            DataGridView dgv = sender as DataGridView;
            if (dgv == null || e.RowIndex < 0 || e.ColumnIndex < 0) { return; }

            // Only the take-over column acts. Two records must stay in step: the selected left
            // row's Tag, which holds the new item it takes over, and that item's IsReplaceLAN
            // flag. Each branch below updates both.
            if (dgv.Columns[e.ColumnIndex].Name == "IsReplaceLAN")
            {
                // Rows get their Tag in UpdateGridView. Before that first refresh the Tag is null,
                // so the bound item is used instead.
                LanInterface newLan =  dgv.Rows[e.RowIndex].Tag as LanInterface ?? dgv.Rows[e.RowIndex].DataBoundItem as LanInterface;
                // Without a selected left row there is nothing to pair with, so the click is
                // dropped.
                int oldItemsIndex = (dgvOldList.SelectedRows.Count != 0) ? dgvOldList.SelectedRows[0].Index : -1;

                if (oldItemsIndex < 0) { return; }

                // The flag is read before any change. True means the item is already taken, either
                // by the selected left row or by another one.
                if (newLan.IsReplaceLAN) //チェックオフ
                {
                    // Case: the item is taken by another left row, and confirming moves it to the
                    // selected row. Example: left rows A (selected, Tag M) and B (Tag N). Clicking
                    // N asks first; on Yes, M is unflagged, B.Tag becomes null, and the block at
                    // the end sets A.Tag = N.
                    if (dgvOldList.Rows[oldItemsIndex].Tag != newLan)
                    {
                        string usedInstId = string.Empty;
                        string currentInstId = string.Empty;
                        int usedIndex = -1;
                        //オフにする
                        for (int i = 0; i < dgvOldList.Rows.Count; i++)
                        {
                            // Finds, by reference, the left row that currently holds this item,
                            // and builds that row's instrument#serial text for the warning.
                            if (dgvOldList.Rows[i].Tag == newLan)
                            {
                                usedInstId = Convert.ToString(dgvOldList.Rows[i].Cells["Instrument"].Value) + @"#" + Convert.ToString(dgvOldList.Rows[i].Cells["Serial"].Value);
                                usedIndex = i;
                                break;
                            }
                        }

                        // Builds the text for the selected left row in the same way.
                        currentInstId = Convert.ToString(dgvOldList.Rows[oldItemsIndex].Cells["Instrument"].Value) + @"#" + Convert.ToString(dgvOldList.Rows[oldItemsIndex].Cells["Serial"].Value);

                        // The warning is formatted with three values: the holder's
                        // instrument#serial, the new item's instrument#serial, and the selected
                        // row's. Any answer other than Yes cancels.
                        if (ShowMsgWarningEx_YesNo(string.Format(Properties.Resources.Msg_Warn_Replace_Model, usedInstId, ((IInstInterface)newLan).Instrument + "#" + ((IInstInterface)newLan).Serial, currentInstId), this) != DialogResult.Yes)
                        {
                            // Redrawing restores the checkbox from the unchanged flag.
                            dgv.InvalidateRow(e.RowIndex);
                            return;
                        }

                        // If the selected left row already held another item, that item is
                        // unflagged and its shading cleared. The search covers only the rows
                        // currently in this grid.
                        if (dgvOldList.Rows[oldItemsIndex].Tag != null)
                        {
                            //オフにする
                            for (int i = 0; i < dgv.Rows.Count; i++)
                            {
                                if (dgv.Rows[i].Tag == dgvOldList.Rows[oldItemsIndex].Tag)
                                {
                                    (dgv.Rows[i].Tag as LanInterface).IsReplaceLAN = false;
                                    dgv.Rows[i].DefaultCellStyle.BackColor = dgv.DefaultCellStyle.BackColor;
                                    dgv.Rows[i].DefaultCellStyle.SelectionBackColor = dgv.DefaultCellStyle.BackColor;
                                    dgv.InvalidateRow(i);
                                    break;
                                }
                            }
                        }

                        // The previous holder loses the item. newLan keeps its flag, so the block
                        // at the end hands it to the selected row.
                        dgvOldList.Rows[usedIndex].Tag = null;
                    }
                    else
                    {
                        // Case: the item is taken by the selected row itself, so the click unticks
                        // it. The block at the end then clears that row's Tag.
                        newLan.IsReplaceLAN = false;
                        dgv.Rows[e.RowIndex].DefaultCellStyle.BackColor = dgv.DefaultCellStyle.BackColor;
                        dgv.Rows[e.RowIndex].DefaultCellStyle.SelectionBackColor = dgv.DefaultCellStyle.BackColor;
                    }
                }
                else
                {
                    //チェックオン
                    newLan.IsReplaceLAN = !newLan.IsReplaceLAN;
                    // Case: the item was free and is now flagged. Any item the selected row held
                    // before is released, so the selected row ends up holding only newLan.
                    if (newLan.IsReplaceLAN && dgvOldList.Rows[oldItemsIndex].Tag != null)
                    {
                        //既存のチェックを解除
                        //オフにする
                        for (int i = 0; i < dgv.Rows.Count; i++)
                        {
                            if (dgv.Rows[i].Tag == dgvOldList.Rows[oldItemsIndex].Tag)
                            {
                                (dgv.Rows[i].Tag as LanInterface).IsReplaceLAN = false;
                                dgv.Rows[i].DefaultCellStyle.BackColor = dgv.DefaultCellStyle.BackColor;
                                dgv.Rows[i].DefaultCellStyle.SelectionBackColor = dgv.DefaultCellStyle.BackColor;
                                dgv.InvalidateRow(i);
                                break;
                            }
                        }
                    }
                }

                // Records the outcome on the selected left row: its Tag becomes newLan when the
                // item is flagged and null when it is not. The clicked row's normal colour is
                // right either way, because its item is now either held by the selected row or
                // free.
                if (oldItemsIndex >= 0)
                {
                    dgv.Rows[e.RowIndex].DefaultCellStyle.BackColor = dgv.DefaultCellStyle.BackColor;
                    dgv.Rows[e.RowIndex].DefaultCellStyle.SelectionBackColor = dgv.DefaultCellStyle.BackColor;
                    if (newLan.IsReplaceLAN)
                    {
                        dgvOldList.Rows[oldItemsIndex].Tag = newLan;
                    }
                    else
                    {
                        dgvOldList.Rows[oldItemsIndex].Tag = null;
                    }
                }

                // Redrawing shows the new checkbox state. Clearing the current cell and selection
                // leaves no highlight, matching what UpdateGridView does.
                dgv.InvalidateRow(e.RowIndex);
                dgv.CurrentCell = null;
                dgv.ClearSelection();
            }
        }

        /// <summary>
        /// 機器の一覧を引き継ぐ情報を取得
        /// </summary>
        /// <returns>機器の一覧を引き継ぐ情報</returns>
        public System.Collections.Generic.List<KeyValuePair<LanInterface, LanInterface>> GetReplaceModels()
        {
            // Builds one pair per left row, in row order. The key is the new item chosen to take
            // that row over, or null, and the value is mOldLanRepository at the same index.
            // Example: rows A (Tag N) and B (Tag null) give [(N, A), (null, B)].
            System.Collections.Generic.List<KeyValuePair<LanInterface, LanInterface>> retVal
                = new System.Collections.Generic.List<KeyValuePair<LanInterface, LanInterface>>();

            // Row i is matched to mOldLanRepository[i] by index, so this relies on the left grid
            // showing that list in its own order.
            for (int i = 0; i < dgvOldList.Rows.Count; i++)
            {
                if (dgvOldList.Rows[i].Tag !=null)
                {
                    KeyValuePair<LanInterface, LanInterface> v = new KeyValuePair<LanInterface, LanInterface>(dgvOldList.Rows[i].Tag as LanInterface, mOldLanRepository[i]);
                    retVal.Add(v);
                }
                else
                {
                    KeyValuePair<LanInterface, LanInterface> v = new KeyValuePair<LanInterface, LanInterface>(null, mOldLanRepository[i]);
                    retVal.Add(v);
                }
            }

            // The list has one entry per left-grid row, so an empty grid yields an empty list.
            return retVal;
        }
    }
}
