/*
 * Loads candidate channels from the view model's import targets on a background worker, shows them
 * in a filterable tree with check boxes, then imports the checked channels on a second worker.
 * Every worker and progress handler reaches the import engine through the shared
 * AppGlobalVariable.Manager, which the Load handler replaces each time the form loads. The Import
 * button builds per-file-group channel lists from the tree, rejects empty, oversized or data-less
 * selections, and starts the import; for a direct import it also starts a meta-only worker
 * alongside it. When the import finishes, the form writes the list of sources, may open a preview
 * form, and fills the result properties before closing. A cancelled or failed import deletes the
 * output directory, and manager events drive the status bar through the ProgressWriter.
 */
#region Using

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Gui.Winforms.MessageBox;
using BRILAVEL.GENNECT.One.Gui.Winforms.TreeView;
using BRILAVEL.GENNECT.One.Gui.Winforms.Textbox;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Manager;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Properties;
using TreeNodeEx = BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeNodeEx;
using AppGlobalVariable = BRILAVEL.GENNECT.One.TimeSeries.Import.Model.AppGlobalVariable;

#endregion

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.View {
    /// <summary>
    /// チャンネル読込画面
    /// </summary>
    public partial class FormLoadChannels : Form {
        #region Fields

        /// <summary>
        /// Checked-item count from the tree, refreshed after the load completes and after every
        /// AfterCheck; BtnImport_Click compares it with ImportConstant.MaxChannelCount.
        /// </summary>
        long checkedCount;
        /// <summary>
        /// Built in the constructor; supplies the import targets and root directory to the workers
        /// and is passed as is to the preview form.
        /// </summary>
        ImportViewModel viewModel;
        /// <summary>
        /// Writes messages and percentages to the status-bar progress bar and label; it is created
        /// only at run time, so manager events must not arrive before the constructor finishes.
        /// </summary>
        ProgressWriter pgWriter;
        /// <summary>
        /// Image 0 shows the off state and image 1 the on state of the show-checked toggle;
        /// CbxShowChecked_CheckedChanged switches between them.
        /// </summary>
        ImageList ilShowChecked;
        /// <summary>
        /// Index 0 holds the select-all text and index 1 the deselect-all text, so the check box
        /// label always names the action of the next click.
        /// </summary>
        List<string> slSelectAll;
        /// <summary>
        /// UI culture of the thread that built the form, copied onto each worker thread so that
        /// resource messages made there use the same language.
        /// </summary>
        CultureInfo uiCulture;
        /// <summary>
        /// Right-click menu for the tree and its two items, created in InitializeContextMenu; they
        /// must exist before SubscribeEvent attaches their handlers.
        /// </summary>
        private ContextMenuStrip cmsTree;
        private ToolStripMenuItem msiCheckSelected;
        private ToolStripMenuItem msiUncheckSelected;

        #endregion
 
        #region Properties

        /// <summary>
        /// 読込を行ったデータ格納先
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Globalization", "CA1308:NormalizeStringsToUppercase")]
        public string TimeSeriesDataDir { get; private set; }
        /// <summary>
        /// 読込を行ったデータのヘッダ情報
        /// </summary>
        public CommonHeader ImportedCommonHeader { get; private set; }

        /// <summary>
        /// 取込を行う場合
        /// </summary>
        public bool IsDirectImport { get; private set; }

        /// <summary>
        /// 取込を行うファイルのフルパス。いまのところ1つ。
        /// </summary>
        public string DirectImportPath { get; private set; }

        /// <summary>
        /// Passed both to the FilterManager constructor and to its StartInit and StartImport calls.
        /// </summary>
        public bool IsSameFileImport { get; private set; }

        /// <summary>
        /// Starts as an empty list and is replaced only when the meta-only worker finishes without
        /// cancellation or error; otherwise callers still see the empty list.
        /// </summary>
        public List<ChannelMeta> DirectImportAllChMeta { get; private set; }

        #endregion

        #region Constructor

        /// <param name="gennectDataRootDir">GENNECT1データルートディレクトリへのパス</param>
        /// <param name="isDirectImport">Directインポート（下位層からの直接取込）かどうか</param>
        /// <param name="directImportPath">GENNECTデータルートから外部に見える1つのデータルート</param>
        /// <param name="isSameFileImport">DirectImportパスに複数の記録を直接取り込んだかどうか</param>
        public FormLoadChannels(string gennectDataRootDir, string gennectHeaderMmf, bool isDirectImport, string directImportPath, bool isSameFileImport) {
            // The header argument goes only into the view model; the form itself never keeps it.
            viewModel = new ImportViewModel(gennectDataRootDir, gennectHeaderMmf);

            // Must run before InitializeControl and InitializeContextMenu, which read designer
            // controls such as tvExMain.Font and cbxShowChecked.
            InitializeComponent();

            // In design mode none of the runtime setup runs, so pgWriter, the context menu and
            // every event handler stay unset.
            if (!DesignMode) {
                InitializeControl();
                InitializeContextMenu();

                IsDirectImport = isDirectImport;
                DirectImportPath = directImportPath;
                IsSameFileImport = isSameFileImport;

                DirectImportAllChMeta = new List<ChannelMeta>();

                // Has to come after InitializeContextMenu, because it subscribes to cmsTree and
                // its menu items; reversing the order would fail on null references.
                SubscribeEvent();
                pgWriter = new ProgressWriter(pgBarToolStrip, lblBarToolStrip);
                this.uiCulture = Thread.CurrentThread.CurrentUICulture;
            }
        }

        #endregion

        #region Public Method

        /// <summary>
        /// インストゥルメントとチャンネルのセレクター
        /// </summary>
        /// <param name="node">選択されたノード</param>
        /// <returns>判定結果</returns>
        public bool InstrumentChannelCheckedSelector(TreeNodeEx node) {
            // Predicate given to tvExMain.Filter: true keeps a node visible. It reads the current
            // state of the two text boxes and the show-checked toggle, so it must be re-run
            // whenever one of them changes.
            bool isShowChecked = this.cbxShowChecked.Checked;

            // ノード名
            if (node.ImageIndex == 3) {
                // An empty filter already matches through Contains; the whitespace test also lets
                // a filter of only spaces match everything, where Contains(" ") would otherwise
                // hide names without a space.
                if (node.Text.Contains(this.tbxInstrumentName.Text) == true || String.IsNullOrWhiteSpace(this.tbxInstrumentName.Text) == true) {
                    return true;
                }

                return false;
            }

            // チャンネル名
            if (node.ImageIndex == 6 || node.ImageIndex == 5) {
                // Nodes with image index 5 or 6 are tested against the channel-name box. Example:
                // text "CH1 Voltage", filter "Volt", show-checked on, node unchecked gives false;
                // the same node checked gives true.
                TreeNodeEx pNode = node.Parent as TreeNodeEx;

                if (node.Text.Contains(this.tbxChannelName.Text) == true || String.IsNullOrWhiteSpace(this.tbxChannelName.Text) == true) {
                    // 計測データがない期間・端子名は非表示で表示する
                    if (pNode == null) {
                        return !isShowChecked || node.Checked;
                    }
                    else {
                        // A channel under a hidden parent stays hidden even when it matches, so
                        // the instrument filter takes priority over the channel filter.
                        if (pNode.Hidden) {
                            return false;
                        }
                        return !isShowChecked || node.Checked;
                    }
                }

                return false;
            }

            // Nodes with any other image index are always kept.
            return true;
        }

        #endregion

        #region Non-Public Method

        void InitializeControl() {
            this.ilShowChecked = new ImageList();
            this.ilShowChecked.Images.Add(Resources.SHOW_CHECKED_ON);
            this.ilShowChecked.Images.Add(Resources.SHOW_CHECKED_OFF);
            this.cbxShowChecked.ImageList = this.ilShowChecked;
            this.cbxShowChecked.ImageList.ImageSize = new Size(28, 28);
            this.cbxShowChecked.ImageAlign = ContentAlignment.MiddleCenter;
            // Index 0 is the off image, matching the box's initial unchecked state and the else
            // branch of CbxShowChecked_CheckedChanged.
            this.cbxShowChecked.ImageIndex = 0;

            this.slSelectAll = new List<string>();
            this.slSelectAll.Add(Resources.TSI_TXT_COMMON_SELECT_ALL);
            this.slSelectAll.Add(Resources.TSI_TXT_COMMON_DESELECT_ALL);

            // Shows a count of 0 until the load worker fills the tree and recounts with the
            // two-value format.
            this.lblSelection.Text = string.Format(Resources.TSI_TXT_COMMON_SELECTED_COUNT_0, 0);

            statusBar.Renderer = new ToolStripCustomRenderer();
            lblBarToolStrip.Spring = true;
            lblBarToolStrip.Text = string.Empty;
            // Preview is the default, so a finished import opens FormSelectChannels unless the
            // user picks No.
            rbtnPreviewYes.Checked = true;
            // Keeps the selected node highlighted when focus moves to the property grid, so it
            // stays clear which node the grid describes.
            this.tvExMain.HideSelection = false;
        }

        /// <summary>
        /// ツリー用右クリックメニュー初期化処理
        /// </summary>
        void InitializeContextMenu() {
            // The menu items take the tree's font so that the menu text matches the node text.
            cmsTree = new ContextMenuStrip();
            msiCheckSelected = new ToolStripMenuItem();
            msiCheckSelected.Text = Resources.TSI_TXT_MENU_CHECK_SELECTED;
            msiCheckSelected.Font = tvExMain.Font;
            msiUncheckSelected = new ToolStripMenuItem();
            msiUncheckSelected.Text = Resources.TSI_TXT_MENU_UNCECK_SELECTED;
            msiUncheckSelected.Font = tvExMain.Font;
            cmsTree.Items.Add(msiCheckSelected);
            cmsTree.Items.Add(msiUncheckSelected);
            tvExMain.ContextMenuStrip = cmsTree;
        }

        /// <summary>
        /// Attaches only form and control handlers; manager handlers are attached separately in
        /// SubscribeImportEvent, once the Load handler has created the manager.
        /// </summary>
        void SubscribeEvent() {
            // フォームのイベント
            this.Load += FormLoadChannels_Load;

            // ボタンのイベント
            this.btnImport.Click += BtnImport_Click;
            this.btnCancel.Click += BtnCancel_Click;

            // チェックボックスのイベント
            this.cbxSelectAll.CheckedChanged += CbxSelectAll_CheckedChanged;
            this.cbxShowChecked.CheckedChanged += CbxShowChecked_CheckedChanged;

            // テキストボックスのイベント
            this.tbxInstrumentName.TextChanged += TbxInstrumentName_TextChanged;
            this.tbxChannelName.TextChanged += TbxChannelName_TextChanged;

            // ツリーのイベント
            this.tvExMain.AfterCheck += TvExMain_AfterCheck;
            this.tvExMain.AfterSelect += TvExMain_AfterSelect;

            // ツリー用右クリックメニューのイベント
            this.cmsTree.Opening += CmsTree_Opening;
            this.msiCheckSelected.Click += this.MiCheckSelected_Click;
            this.msiUncheckSelected.Click += this.MiUncheckSelected_Click;
        }

        /// <summary>
        /// Each handler is removed before it is added, so repeated calls leave exactly one
        /// subscription per event on the current manager instance.
        /// </summary>
        void SubscribeImportEvent() {
            AppGlobalVariable.Manager.MessageChanged -= Manager_MessageChanged;
            AppGlobalVariable.Manager.ProgressChanged -= Manager_ProgressChanged;
            AppGlobalVariable.Manager.Cancelled -= Manager_Cancelled;
            AppGlobalVariable.Manager.Completed -= Manager_Completed;
            AppGlobalVariable.Manager.Started -= Manager_Started;
            AppGlobalVariable.Manager.MessageChanged += Manager_MessageChanged;
            AppGlobalVariable.Manager.ProgressChanged += Manager_ProgressChanged;
            AppGlobalVariable.Manager.Cancelled += Manager_Cancelled;
            AppGlobalVariable.Manager.Completed += Manager_Completed;
            AppGlobalVariable.Manager.Started += Manager_Started;
        }

        // 全て選択チェックボックス
        void CbxSelectAll_CheckedChanged(object sender, EventArgs e) {
            // The handler returns early if the sender is not a CheckBox.
            CheckBox cbxSelectAll = sender as CheckBox;
            if (cbxSelectAll == null) {
                return;
            }

            // The new checked state goes to the tree's own bulk method; the checked count is
            // refreshed in TvExMain_AfterCheck, not here.
            this.tvExMain.ChangeAllExpandedAndVisibleCheckedState(cbxSelectAll.Checked);

            // 状態によってのテキストの切替え
            if (cbxSelectAll.Checked == true) {
                cbxSelectAll.Text = this.slSelectAll[1];
            }
            else {
                cbxSelectAll.Text = this.slSelectAll[0];
            }
        }

        // チェック済みのみ表示チェックボックス
        void CbxShowChecked_CheckedChanged(object sender, EventArgs e) {
            CheckBox cbxShowChecked = sender as CheckBox;
            if (cbxShowChecked == null) {
                return;
            }

            // Filtering runs again because InstrumentChannelCheckedSelector reads
            // cbxShowChecked.Checked on every call.
            tvExMain.Filter(this.InstrumentChannelCheckedSelector, false, false);

            // 状態によっての画像の切替え
            if (cbxShowChecked.Checked == true) {
                cbxShowChecked.ImageIndex = 1;
            }
            else {
                cbxShowChecked.ImageIndex = 0;
            }
        }

        // ツリー→チェックボックス選択
        void TvExMain_AfterCheck(object sender, TreeViewEventArgs e) {
            // The count is read again from the whole tree rather than adjusted by one, so bulk
            // changes from select-all or the context menu stay correct.
            this.checkedCount = tvExMain.GetCheckedItemCount();
            this.lblSelection.Text = string.Format(Resources.TSI_TXT_COMMON_SELECTED_COUNT_1, this.checkedCount, ImportConstant.MaxChannelCount);

            Color color;

            // Strictly greater than: with a limit of N, N checked items keep the royal blue
            // background and N+1 turns it red, matching the check in BtnImport_Click.
            if (checkedCount > ImportConstant.MaxChannelCount) {
                color = Color.FromArgb(255, 255, 0, 0);
            }
            else {
                color = Color.FromArgb(255, 65, 105, 225); //ロイヤルブルー
            }

            this.lblSelection.BackColor = color;
        }

        // ノードからプロパティグリッドに情報を表示
        void TvExMain_AfterSelect(object sender, TreeViewEventArgs e) {
            // Only nodes whose Tag is a ChannelSourceItem with a non-null SourceObject are shown;
            // any other node clears the grid by giving it an empty string.
            ChannelSourceItem treeSource = e.Node.Tag as ChannelSourceItem;
            if (treeSource == null) {
                propMain.SelectedObject = string.Empty;
                return;
            }

            object obj = treeSource.SourceObject;

            if (obj == null) {
                propMain.SelectedObject = string.Empty;
                return;
            }

            // 変更できないようにReadOnlyAttributeを付加
            TypeDescriptor.AddAttributes(obj, new ReadOnlyAttribute(true));

            // プロパティグリッドオブジェクト
            propMain.SelectedObject = obj;
        }

        // ツリー用右クリックメニューのメニュー有効無効制御
        private void CmsTree_Opening(object sender, CancelEventArgs e) {
            // Cancelling Opening stops the menu from appearing when nothing is multi-selected, so
            // both menu items only act on an existing selection.
            if (tvExMain.MultiSelectedNodes == null || tvExMain.MultiSelectedNodes.Count == 0) {
                // 選択がなければメニューを表示しない
                e.Cancel = true;
                return;
            }
        }

        // 選択ノード全て(選択時)
        void MiCheckSelected_Click(object sender, EventArgs e) {
            if (tvExMain.MultiSelectedNodes == null || tvExMain.MultiSelectedNodes.Count == 0) {
                return; // 選択がなければなにもしない
            }

            // 選択時の指定はこちら
            foreach (TreeNodeEx n in tvExMain.MultiSelectedNodes) {
                if (n != null && !n.Checked) {
                    n.Checked = true;
                }
            }
        }

        // 選択ノード全て(選択解除時)
        void MiUncheckSelected_Click(object sender, EventArgs e) {
            if (tvExMain.MultiSelectedNodes == null || tvExMain.MultiSelectedNodes.Count == 0) {
                return; // 選択がなければなにもしない
            }

            // 選択解除時の指定はこちら
            foreach (TreeNodeEx n in tvExMain.MultiSelectedNodes) {
                if (n != null && n.Checked) {
                    n.Checked = false;
                }
            }
        }

        // インストゥルメント名・チャンネル名のテキスト変更時
        void TbxInstrumentName_TextChanged(object sender, EventArgs e) {
            // Either text box change re-runs the same predicate, which reads both boxes together.
            tvExMain.Filter(this.InstrumentChannelCheckedSelector, false, false);
        }
        void TbxChannelName_TextChanged(object sender, EventArgs e) {
            tvExMain.Filter(this.InstrumentChannelCheckedSelector, false, false);
        }
        
        // フォームのロード
        void FormLoadChannels_Load(object sender, EventArgs e) {
            // A new manager replaces any earlier one in the global slot; every worker, event
            // handler and BtnCancel_Click reach it from there, so it has to exist before the load
            // worker starts.
            AppGlobalVariable.Manager = new FilterManager(viewModel.GennectRootDir, IsDirectImport, DirectImportPath, IsSameFileImport);

            // Subscribing must follow creation, because the handlers belong to the new manager
            // instance.
            SubscribeImportEvent();

            BackgroundWorker bwLoadChannels = new BackgroundWorker();
            bwLoadChannels.DoWork += Worker_DoWork;
            bwLoadChannels.RunWorkerCompleted += Worker_RunWorkerCompleted;

            // The keys "inDirs" and "outDir" must match the ones Worker_DoWork reads; "inDirs" is
            // cast to List<string> there.
            Dictionary<string, object> workerArgs = new Dictionary<string, object>() {
                { "inDirs",   viewModel.GennectImportTargets },
                { "outDir",   viewModel.GennectRootDir }
            };

            bwLoadChannels.RunWorkerAsync(workerArgs);
            // Disabling the controls also enables Cancel, which is the only way to stop the load
            // while it runs.
            UpdateControlEnability(false);
            btnImport.Invalidate();
        }

        // OKボタン
        void BtnImport_Click(object sender, EventArgs e) {
            BackgroundWorker bwImportChannels = new BackgroundWorker();
            bwImportChannels.DoWork += ImportWorker_DoWork;
            bwImportChannels.RunWorkerCompleted += ImportWorker_RunWorkerCompleted;

            BackgroundWorker bwImportDirectAllChMetaOnlyMake = new BackgroundWorker();
            bwImportDirectAllChMetaOnlyMake.DoWork += ImportWorkerDirectAllChMetaOnlyMake_DoWork;
            bwImportDirectAllChMetaOnlyMake.RunWorkerCompleted += ImportWorkerDirectAllChMetaOnlyMake_RunWorkerCompleted;

            Dictionary<string, List<FileGroupData.ChannelData>> workerArgsDirectAllCh = new Dictionary<string, List<FileGroupData.ChannelData>>();
            // Fills both dictionaries in one walk of the tree: the returned one holds the checked
            // channels per file group, and workerArgsDirectAllCh holds every channel only when the
            // import is direct.
            Dictionary<string, List<FileGroupData.ChannelData>> workerArgs = GetFileGroupSelectedChannelsDictionary(ref workerArgsDirectAllCh);

            // Three checks keep the form open by resetting DialogResult, so the user can fix the
            // selection. They are: no groups, groups with no checked channels, and more than
            // MaxChannelCount checked items.
            if (workerArgs == null || workerArgs.Count == 0 || workerArgs.Sum(p => p.Value.Count) == 0) {
                // Setting DialogResult to None keeps the form open, so the user can change the
                // selection and try again.
                MessageBoxEx.Show(this, Resources.TSI_MSG_COMMON_MEASUREMENT_ITEMS_NOT_SELECTED, MessageBoxType.Information, MessageBoxButtons.OK);
                this.DialogResult = DialogResult.None;
                return;
            }

            if (this.checkedCount > ImportConstant.MaxChannelCount) {
                MessageBoxEx.Show(this, string.Format(Resources.TSI_MSG_INFO_CHANNEL_OVER, ImportConstant.MaxChannelCount), MessageBoxType.Information, MessageBoxButtons.OK);
                this.DialogResult = DialogResult.None;
                return;
            }

            // 1チャンネルも記録を持たないなら即時通知してインポートをキャンセルする。
            bool hasAnyMsCh = false;
            foreach (KeyValuePair<string, List<FileGroupData.ChannelData>> pair in workerArgs) {
                for (int i = 0, chCount = pair.Value.Count; i < chCount; i++) {
                    if (pair.Value[i].MeasurementDataCount != 0) {
                        hasAnyMsCh = true;
                    }
                }
            }

            if (!hasAnyMsCh) {
                MessageBoxEx.Show(this, Resources.TSI_MSG_COMMON_MEASUREMENT_ITEMS_CHANNEL_DATA_ZERO, MessageBoxType.Information, MessageBoxButtons.OK);
                this.DialogResult = DialogResult.None;
                return;
            }

            // 全チャンネルメタ情報のみの書き込み（Makeだけで書き込める情報なので当該記録への参照不要）
            // 単一ファイルの直接インポートのみ
            if (this.IsDirectImport == true) {
                // This worker and the main import worker both start without waiting for each
                // other, and both use the same manager and file-group repository.
                bwImportDirectAllChMetaOnlyMake.RunWorkerAsync(workerArgsDirectAllCh);
            }

            // 選択されているチャンネルの取込処理
            bwImportChannels.RunWorkerAsync(workerArgs);
            UpdateControlEnability(false);
        }

        // キャンセル
        void BtnCancel_Click(object sender, EventArgs e) {
            // Nothing happens if no manager or no cancellation source exists yet, for example
            // before Load has run.
            if (AppGlobalVariable.Manager == null || AppGlobalVariable.Manager.Cancellation == null) {
                return;
            }

            // The workers notice the request as OperationCanceledException and report it as a
            // cancelled result.
            AppGlobalVariable.Manager.Cancellation.Cancel();
        }

        #region ApiBase Event

        void Manager_MessageChanged(object sender, MessageEventArgs args) {
            this.pgWriter.UpdateProgress(args.Message);
        }

        void Manager_Started(object sender, MessageEventArgs args) {
            this.pgWriter.UpdateProgress(args.Message);

            FilterManager manager = sender as FilterManager;
            if (manager == null) {
                return;
            }

            // An Intermediate progress type uses a marquee bar because no percentage is known; any
            // other type uses blocks filled by ProgressChanged.
            if (manager.State.ProgressType == ImportConstant.ProgressType.Intermediate) {
                pgBarToolStrip.Style = ProgressBarStyle.Marquee;
            }
            else {
                pgBarToolStrip.Style = ProgressBarStyle.Blocks;
            }
        }

        void Manager_ProgressChanged(object sender, ProgressWithIdentifierEventArgs args) {
            this.pgWriter.UpdateProgress(args.Progress.Percent);
        }

        void Manager_Cancelled(object sender, MessageWithIdentifierEventArgs args) {
            // A cancellation resets the bar to 0, while completion sets it to 100.
            this.pgWriter.UpdateProgress(args.Message, 0);
        }

        void Manager_Completed(object sender, ProgressMessageWithIdentifierEventArgs args) {
            this.pgWriter.UpdateProgress(args.Message, 100);
        }

        #endregion

        #region BackgroundWorker

        void Worker_DoWork(object sender, DoWorkEventArgs e) {
            try {
                // UI culture keeps resource messages in the user's language, while the invariant
                // culture keeps number and date formatting on this thread independent of the
                // locale.
                Thread.CurrentThread.CurrentUICulture = this.uiCulture;
                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;

                Dictionary<string, object> args = e.Argument as Dictionary<string, object>;
                List<string> indirs = args["inDirs"] as List<string>;
                string outdir = args["outDir"] as string;

                //ディレクトリ取込初期化
                AppGlobalVariable.Manager.StartInit(indirs, this.IsDirectImport, this.IsSameFileImport);

                List<SourceItemBase> sourceItems = ChannelSourceItemFactory.Create(ChannelSourceItemFactory.FactoryName.Loaded).GetChannelSourceItems(AppGlobalVariable.Manager.FileGroupRepository);
                e.Result = sourceItems;
            }
            catch (OperationCanceledException) {
                e.Cancel = true;
            }
            catch (Exception) {
                throw;
            }
        }

        void Worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
            // The tree and the count are updated only on success; in every branch the bar is reset
            // to blocks at 0 and the controls are enabled again.
            if (e.Cancelled) {
                MessageBoxEx.Show(this, Resources.TSI_MSG_COMMON_OPERATION_CANCELED, MessageBoxType.Information, MessageBoxButtons.OK);
                this.pgWriter.UpdateProgress(Resources.TSI_MSG_COMMON_OPERATION_CANCELED, 0);
            }
            else if (e.Error != null) {
                MessageBoxEx.Show(this, e.Error.Message, MessageBoxType.Error, MessageBoxButtons.OK);
                this.pgWriter.UpdateProgress(e.Error.Message, 0);
            }
            else {
                this.pgWriter.UpdateProgress(Resources.TSI_MSG_IMPORT_LOAD_FILE_COMPLETED, 100);

                UpdateTreeView(e.Result as List<SourceItemBase>);

                this.checkedCount = this.tvExMain.GetCheckedItemCount();
                this.lblSelection.Text = string.Format(Resources.TSI_TXT_COMMON_SELECTED_COUNT_1, this.checkedCount, ImportConstant.MaxChannelCount);
            }

            pgBarToolStrip.Style = ProgressBarStyle.Blocks;
            pgBarToolStrip.Value = 0;
            UpdateControlEnability(true);
            btnImport.Invalidate();
        }

        void ImportWorker_DoWork(object sender, DoWorkEventArgs e) {
            try {
                Thread.CurrentThread.CurrentUICulture = this.uiCulture;
                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;

                var workerArgs = e.Argument as Dictionary<string, List<FileGroupData.ChannelData>>;

                // Each file group's SelectChannelList is replaced with its checked channels;
                // groups missing from the dictionary are cleared, so an earlier selection never
                // carries over.
                foreach (FileGroupData fileGroup in AppGlobalVariable.Manager.FileGroupRepository) {
                    if (workerArgs.ContainsKey(fileGroup.FileGroupID) == true) {
                        fileGroup.SelectChannelList.Clear();
                        fileGroup.SelectChannelList.AddRange(workerArgs[fileGroup.FileGroupID]);
                    }
                    else {
                        fileGroup.SelectChannelList.Clear();
                    }
                }

                // An empty or null result is treated as a cancellation, so the completion handler
                // deletes the output directory.
                List<ChannelMeta> channelMetaList = AppGlobalVariable.Manager.StartImport(IsDirectImport, IsSameFileImport);
                if (channelMetaList == null || channelMetaList.Count == 0) {
                    e.Cancel = true;
                    return;
                }

                AppGlobalVariable.Manager.StartAggregate(channelMetaList);

                // The completion handler builds the imported common header from this list.
                e.Result = channelMetaList;
            }
            catch (OperationCanceledException) {
                e.Cancel = true;
            }
            catch (Exception) {
                throw;
            }
        }

        void ImportWorkerDirectAllChMetaOnlyMake_DoWork(object sender, DoWorkEventArgs e) {
            try {
                Thread.CurrentThread.CurrentUICulture = this.uiCulture;
                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;

                var workerArgs = e.Argument as Dictionary<string, List<FileGroupData.ChannelData>>;

                // 全チャンネルメタ情報のみの書き込み（Makeだけで書き込める情報なので当該記録への参照不要）
                // 単一ファイルの直接インポートのみ
                foreach (FileGroupData fileGroup in AppGlobalVariable.Manager.FileGroupRepository) {
                    if (workerArgs.ContainsKey(fileGroup.FileGroupID) == true) {
                        fileGroup.DirectAllChannelList.Clear();
                        fileGroup.DirectAllChannelList.AddRange(workerArgs[fileGroup.FileGroupID]);
                    }
                    else {
                        fileGroup.DirectAllChannelList.Clear();
                    }
                }

                List<ChannelMeta> channelMetaList = AppGlobalVariable.Manager.StartImportDirectAllCh(IsDirectImport);
                if (channelMetaList == null || channelMetaList.Count == 0) {
                    e.Cancel = true;
                    return;
                }

                // Every returned meta gets the same-file channel type before
                // StartAggregateDirectAllChMetaOnlySave writes them.
                for (int i = 0; i < channelMetaList.Count; i++) {
                    channelMetaList[i]._Data._Direct._DataChannelType = Constant.ChannelTypeSameFile;
                }

                AppGlobalVariable.Manager.StartAggregateDirectAllChMetaOnlySave(channelMetaList);

                e.Result = channelMetaList;
            }
            catch (OperationCanceledException) {
                e.Cancel = true;
            }
            catch (Exception) {
                throw;
            }
        }

        void ImportWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
            // Cancellation and error share the same steps: delete the output directory, report the
            // problem, and re-enable the controls while the form stays open.
            if (e.Cancelled) {
                // 選択中のディレクトリ削除
                DeleteDir(AppGlobalVariable.Manager.TimeSeriesDataRootDir);
                MessageBoxEx.Show(this, Resources.TSI_MSG_COMMON_OPERATION_CANCELED, MessageBoxType.Information, MessageBoxButtons.OK);
                this.pgWriter.UpdateProgress(Resources.TSI_MSG_COMMON_OPERATION_CANCELED, 0);
                UpdateControlEnability(true);
                return;
            }

            if (e.Error != null) {
                // 選択中のディレクトリ削除
                DeleteDir(AppGlobalVariable.Manager.TimeSeriesDataRootDir);            
                MessageBoxEx.Show(this, e.Error.Message, MessageBoxType.Error, MessageBoxButtons.OK);
                this.pgWriter.UpdateProgress(e.Error.Message, 0);
                UpdateControlEnability(true);
                return;
            }

            MessageBoxEx.Show(this, Resources.TSI_MSG_IMPORT_COMPLETED, MessageBoxType.Information, MessageBoxButtons.OK);
            this.pgWriter.UpdateProgress(Resources.TSI_MSG_IMPORT_COMPLETED, 100);

            // ここでインポートが成功しているので、正常に取り込んだリストの書き出しを行う
            using (FileStream fs = new FileStream(Path.Combine(AppGlobalVariable.Manager.TimeSeriesDataRootDir, "SourceData.txt"), FileMode.Create, FileAccess.ReadWrite)) {
                StreamWriter sw = new StreamWriter(fs);
                foreach (string inputList in viewModel.GennectImportTargets) {
                    sw.Write(inputList);
                    sw.Write("\r\n");
                }

                sw.Close();
                fs.Close();
            }

            UpdateControlEnability(true);
            // With preview the form hides while FormSelectChannels runs modally; Cancel there
            // deletes the output and shows this form again for another try, and OK fills the
            // results and closes.
            if (rbtnPreviewYes.Checked == true) {
                this.Hide();
                FormSelectChannels pForm = new FormSelectChannels(viewModel) { StartPosition = FormStartPosition.CenterParent };
                DialogResult result = pForm.ShowDialog(this);

                // プレビュー画面
                if (result == DialogResult.Cancel) {
                    DeleteDir(AppGlobalVariable.Manager.TimeSeriesDataRootDir);
                    this.Show();
                }
                else if (result == DialogResult.OK) {
                    this.DialogResult = DialogResult.OK;
                    this.TimeSeriesDataDir = AppGlobalVariable.Manager.TimeSeriesDataRootDir;
                    // The header is named after the last segment of the output directory and built
                    // from the channel metas the import worker returned.
                    this.ImportedCommonHeader = CommonModelUtility.GetCommonHeader(Path.GetFileName(this.TimeSeriesDataDir), "TimeSeries", e.Result as List<ChannelMeta >);
                    this.Close();
                }
            }
            else if (rbtnPreviewNo.Checked == true) {
                this.DialogResult = DialogResult.OK;
                this.TimeSeriesDataDir = AppGlobalVariable.Manager.TimeSeriesDataRootDir;
                this.ImportedCommonHeader = CommonModelUtility.GetCommonHeader(Path.GetFileName(this.TimeSeriesDataDir), "TimeSeries", e.Result as List<ChannelMeta >);
                this.Close();
            }
        }

        /// <summary>
        /// Only a successful meta-only run replaces DirectImportAllChMeta; cancellation or error
        /// keeps the previous list.
        /// </summary>
        void ImportWorkerDirectAllChMetaOnlyMake_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
            // Make処理のみなら、それ以下の層に反応を返すだけ
            if (e.Cancelled || e.Error != null) {
                return;
            }
            this.DirectImportAllChMeta = e.Result as List<ChannelMeta>;
        }

        #endregion

        /// <summary>
        /// Cancel is always the opposite of the other controls, so it can be used only while a
        /// worker runs.
        /// </summary>
        void UpdateControlEnability(bool isEnabled) {
            tvExMain.Enabled = isEnabled;
            propMain.Enabled = isEnabled;
            btnImport.Enabled = isEnabled;
            gbxPreviewOption.Enabled = isEnabled;
            btnCancel.Enabled = !isEnabled;
        }

        void UpdateTreeView(List<SourceItemBase> sourceItems) {
            // The image list is set before loading, because the selector tells node kinds apart by
            // ImageIndex.
            var imageList = ImportImageList.GetTreeImageList();
            tvExMain.ImageList = imageList;
            tvExMain.LoadSourceItems(sourceItems, false);
        }

        /// <summary>
        /// Walks the children of each top-level node and returns a dictionary keyed by FileGroupID;
        /// an empty tree gives an empty dictionary and leaves workerArgsDirectAllCh unchanged.
        /// </summary>
        Dictionary<string, List<FileGroupData.ChannelData>> GetFileGroupSelectedChannelsDictionary(ref Dictionary<string, List<FileGroupData.ChannelData>> workerArgsDirectAllCh) {
            Dictionary<string, List<FileGroupData.ChannelData>> workerArgs = new Dictionary<string, List<FileGroupData.ChannelData>>();

            if (this.tvExMain == null || this.tvExMain.Nodes == null || this.tvExMain.Nodes.Count == 0) {
                return workerArgs; // 空の場合は、なにもしない
            }

            foreach (TreeNodeEx node in this.tvExMain.Nodes) {
                if (node == null || node.Nodes == null || node.Nodes.Count == 0) {
                    continue;
                }

                GetFileGroupSelectedChannelsDictionary(node.Nodes, workerArgs, ref workerArgsDirectAllCh);
            }

            return workerArgs;
        }

        /// <summary>
        /// Depth-first walk. A file-group node adds an empty list to both dictionaries, and a
        /// channel node is added to the entry LastOrDefault returns. Example: group A (ch1 checked,
        /// ch2) and group B (ch3 checked) give {A:[ch1], B:[ch3]} and, for a direct import,
        /// all-channel {A:[ch1, ch2], B:[ch3]}.
        /// </summary>
        void GetFileGroupSelectedChannelsDictionary(TreeNodeCollectionEx nodes, Dictionary<string, List<FileGroupData.ChannelData>> dict, ref Dictionary<string, List<FileGroupData.ChannelData>> workerArgsDirectAllCh) {
            foreach (TreeNodeEx node in nodes) {
                if (node == null) {
                    continue;
                }

                SourceItemBase sourceItem = node.Tag as SourceItemBase;
                if (sourceItem == null) {
                    continue;
                }

                object source = sourceItem.SourceObject;
                
                if (source is FileGroupData) {
                    FileGroupData fileGroup = source as FileGroupData;
                    if (dict.ContainsKey(fileGroup.FileGroupID) == false) {
                        // 追加（チェックが１つでも入っていれば以下の処理で取り込まれる仕組み）
                        dict[fileGroup.FileGroupID] = new List<FileGroupData.ChannelData>();
                    }

                    if (workerArgsDirectAllCh.ContainsKey(fileGroup.FileGroupID) == false) {
                        // 追加（チェックが１つでも入っていれば以下の処理で取り込まれる仕組み）
                        workerArgsDirectAllCh[fileGroup.FileGroupID] = new List<FileGroupData.ChannelData>();
                    }
                }
                else if (source is FileGroupData.ChannelData) {
                    if (node.Checked) {
                        FileGroupData.ChannelData channel = source as FileGroupData.ChannelData;

                        KeyValuePair<string, List<FileGroupData.ChannelData>> pair = dict.LastOrDefault();
                        // A default KeyValuePair means the dictionary is still empty, so a channel
                        // met before any file-group node is skipped.
                        if (pair.Equals(new KeyValuePair<string, List<FileGroupData.ChannelData>>()) == true) {
                            continue; // 空の場合は、なにもしない
                        }

                        dict[pair.Key].Add(channel);
                    }

                    // 取込
                    if (IsDirectImport) {
                        // Direct Importで使うもの
                        FileGroupData.ChannelData channel = source as FileGroupData.ChannelData;

                        KeyValuePair<string, List<FileGroupData.ChannelData>> pair = dict.LastOrDefault();
                        if (pair.Equals(new KeyValuePair<string, List<FileGroupData.ChannelData>>()) == true) {
                            continue; // 空の場合は、なにもしない
                        }

                        // The key comes from dict, and both dictionaries receive it in the same
                        // file-group step, so it is present here.
                        workerArgsDirectAllCh[pair.Key].Add(channel);
                    }
                }

                // The walk goes down into the children of every node, channel nodes included.
                if (node.Nodes != null && node.Nodes.Count != 0) {
                    GetFileGroupSelectedChannelsDictionary(node.Nodes, dict, ref workerArgsDirectAllCh);
                }
            }
        }

        /// <summary>
        /// Returns false at once for a null, empty or missing path.
        /// </summary>
        private bool DeleteDir(string dir) {
            bool ret = false;

            if (String.IsNullOrEmpty(dir) || !Directory.Exists(dir)) {
                return ret;
            }
            string dirPath = dir;
            // When the folder holds exactly one *.BIN file, only the listed generated files and
            // folders are removed and the BIN file stays; File.Delete does not throw when a file
            // is missing.
            if (Directory.GetFiles(dirPath, "*.BIN").Length == 1) {
                File.Delete(Path.Combine(dirPath, Constant.ChannelMetaFileName));
                // Errors from deleting the two subfolders are swallowed, so a missing folder does
                // not stop the remaining file deletions.
                try {
                    Directory.Delete(Path.Combine(dirPath, Constant.ChannelDataRootFolderName), true);
                    Directory.Delete(Path.Combine(dirPath, Constant.ArbEventsFolderName), true);
                } catch {
                    // なくても知らん
                }
                File.Delete(Path.Combine(dirPath, Constant.ChannelDataFileName));
                File.Delete(Path.Combine(dirPath, Constant.ChannelsSummaryFileName));
                File.Delete(Path.Combine(dirPath, Constant.LayoutMetaFileName));
                File.Delete(Path.Combine(dirPath, Constant.ProductIoManagerFileName));

                File.Delete(Path.Combine(dirPath, "channels_all_data.crf"));
                File.Delete(Path.Combine(dirPath, "channels_all_aggregate_1.crf"));
                File.Delete(Path.Combine(dirPath, "channels_all_aggregate_2.crf"));
                File.Delete(Path.Combine(dirPath, "channels_all_aggregate_3.crf"));
                File.Delete(Path.Combine(dirPath, "channels_all_aggregate_4.crf"));
                File.Delete(Path.Combine(dirPath, "channels_all_aggregate_5.crf"));
                File.Delete(Path.Combine(dirPath, "channels_all_aggregate_6.crf"));
                File.Delete(Path.Combine(dirPath, "channels_all_aggregate_7.crf"));

                File.Delete(Path.Combine(dirPath, "channnels_wire.dat"));

                ret = true;
            }
            else {
                // Otherwise the whole directory is deleted recursively on a task; the continuation
                // runs on the UI synchronization context to show any error, and the method returns
                // without waiting for the task.
                Task.Factory.StartNew(() =>
                {
                    Directory.Delete(dir, true);
                }).ContinueWith(t =>
                {
                    if (t.Exception != null)
                    {
                        ret = false;
                        MessageBoxEx.Show(this, t.Exception.Message, MessageBoxType.Error, MessageBoxButtons.OK);
                    }
                    ret = true;
                }, TaskScheduler.FromCurrentSynchronizationContext());
            }

            return ret;
        }

        #endregion
    }
}
