/*
 * Shows a dialog that lists channel metadata from the time series data root in a tri-state tree
 * and lets the user choose which channels to keep. The Load event starts a BackgroundWorker:
 * Worker_DoWork reads the JSON metadata file and turns it into source items, and
 * Worker_RunWorkerCompleted fills the tree, counts the checked nodes and re-enables the controls.
 * The two name boxes and the show-checked toggle all re-filter the tree through
 * InstrumentChannelCheckedSelector. Every check change updates checkedCount, and BtnOK_Click tests
 * it against zero and ImportConstant.MaxChannelCount. On OK, a thread-pool task rewrites the
 * metadata file with only the checked channels and deletes the data folders of the rest, then a
 * UI-thread continuation closes the dialog.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.View
{
    using global::System;
    using global::System.Collections.Generic;
    using global::System.ComponentModel;
    using global::System.Linq;
    using global::System.Threading;
    using global::System.Threading.Tasks;
    using global::System.Windows.Forms;
    using global::BRILAVEL.GENNECT.One.Gui.Winforms;
    using global::BRILAVEL.GENNECT.One.Gui.Winforms.MessageBox;
    using global::BRILAVEL.GENNECT.One.Gui.Winforms.TreeView;
    using global::BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
    using global::BRILAVEL.GENNECT.One.TimeSeries.Common;
    using global::OxyPlot;
    using global::System.IO;
    using global::System.Text;
    using global::BRILAVEL.GENNECT.One.TimeSeries.Import.Model;
    using global::BRILAVEL.GENNECT.One.TimeSeries.Model;
    using global::System.Globalization;
    using AppGlobalVariable = BRILAVEL.GENNECT.One.TimeSeries.Import.Model.AppGlobalVariable;

    /// <summary>
    /// チャンネル読込設定フォームクラス
    /// </summary>
    public class FormSelectChannels : Form
    {
        // チェックボックスオンオフ
        private long checkedCount;
        // モデル
        private ImportViewModel viewModel;
        // プログレスバー
        private ProgressWriter pgWriter;
        // imagelist
        private ImageList ilShowChecked;
        // 全選択ラベル
        private List<string> slSelectAll;
        // プレビュー処理
        private PreviewUpdator previewUpdator;
        // cultureinfo
        private CultureInfo uiCulture;
        // ContextMenuStrip
        private ContextMenuStrip cmsTree;
        // MenuItem
        private ToolStripMenuItem msiCheckSelected;
        // MenuItem
        private ToolStripMenuItem msiUncheckSelected;

        private IContainer components;
        private TableLayoutPanel tlpMain;
        private SplitContainer splitMain;
        private PropertyGrid propMain;
        private TableLayoutPanel tlpBottom;
        private Button btnCancel;
        private Button btnOK;
        /// <summary>
        /// Central tree: the worker result is loaded into it, every filter runs against its nodes,
        /// and its check state decides what OK keeps.
        /// </summary>
        private TreeViewEx tvExMain;
        private TableLayoutPanel tlpTop;
        private Label lblSelection;
        private CheckBox cbxSelectAll;
        private CheckBox cbxShowChecked;
        private Label lblInstrumentName;
        private Label lblChannelName;
        /// <summary>
        /// Typing in either watermark box re-filters the tree on every keystroke through
        /// InstrumentChannelCheckedSelector.
        /// </summary>
        private global::BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox tbxInstrumentName;
        private global::BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox tbxChannelName;
        private StatusStrip statusBar;
        private ToolStripProgressBar pgBarToolStrip;
        private ToolStripStatusLabel lblBarToolStrip;
        /// <summary>
        /// Drawn by previewUpdator, which receives this view in InitializeControl and loads a plot
        /// when a ChannelMeta node is selected.
        /// </summary>
        private global::OxyPlot.WindowsForms.PlotView pvPreview;
        private SplitContainer splitRight;
        /// <summary>
        /// Holds the two name labels and the two filter text boxes, placed as one cell in the top
        /// layout row.
        /// </summary>
        private Panel pnlInvisible;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public FormSelectChannels(ImportViewModel viewModel)
        {
            this.viewModel = viewModel;
            this.InitializeComponent();
            if (!this.DesignMode)
            {
                // Order matters: InitializeControl creates previewUpdator and
                // InitializeContextMenu creates cmsTree and its items, and SubscribeEvent attaches
                // handlers to all of them, so it must run last.
                this.InitializeControl();
                this.InitializeContextMenu();
                this.SubscribeEvent();
                // プログレースバー
                this.pgWriter = new ProgressWriter(this.pgBarToolStrip, this.lblBarToolStrip);
                // Captured on the UI thread so Worker_DoWork can give the worker thread the same
                // UI culture.
                this.uiCulture = Thread.CurrentThread.CurrentUICulture;
            }
        }

        /// <summary>
        /// チャンネルフィルター
        /// </summary>
        /// <param name="node"></param>
        /// <returns></returns>
        public bool InstrumentChannelCheckedSelector(TreeNodeEx node)
        {
            // Read once per node; turning the toggle on hides unchecked channel nodes but never
            // hides instrument nodes.
            bool isShowChecked = this.cbxShowChecked.Checked; // チェックボックスオンのチャンネルのみ表示

            // 機器情報表示
            if (node.ImageIndex == 3)
            {
                // Nodes with ImageIndex 3 are matched only against the instrument-name box. A
                // blank box shows them all. string.Contains is ordinal and case-sensitive, so the
                // typed text "log" does not match a node named "Logger".
                if (node.Text.Contains(this.tbxInstrumentName.Text) || string.IsNullOrWhiteSpace(this.tbxInstrumentName.Text))
                {
                    return true;
                }

                return false;
            }
            else if (node.ImageIndex == 6
                || node.ImageIndex == 5)
            {
                // A channel node at the root has no TreeNodeEx parent, so the cast gives null and
                // only the text and show-checked tests apply.
                TreeNodeEx parentNode = node.Parent as TreeNodeEx;
                // Nodes with ImageIndex 5 or 6 are matched against the channel-name box in the
                // same case-sensitive way.
                if (node.Text.Contains(this.tbxChannelName.Text) || string.IsNullOrWhiteSpace(this.tbxChannelName.Text))
                {
                    if (parentNode == null)
                    {
                        return !isShowChecked || node.Checked;
                    }
                    else
                    {
                        // A channel under a hidden parent stays hidden even if its own text
                        // matches, so the instrument filter carries down to that parent's
                        // children.
                        if (parentNode.Hidden)
                        {
                            return false;
                        }
                        else
                        {
                            // With the toggle off every matching channel is shown; with it on,
                            // only checked ones are.
                            return !isShowChecked || node.Checked;
                        }
                    }
                }

                return false;
            }

            // Nodes with any other image index are never filtered out.
            return true;
        }

        /// <summary>
        /// リソース解放
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// コントロール初期化
        /// </summary>
        private void InitializeControl()
        {
            this.KeyPreview = true;
            this.ilShowChecked = new ImageList();
            // Image order matters: index 0 is shown while the toggle is unchecked and index 1
            // while it is checked, as CbxShowChecked_CheckedChanged sets.
            this.ilShowChecked.Images.Add(Properties.Resources.SHOW_CHECKED_ON);
            this.ilShowChecked.Images.Add(Properties.Resources.SHOW_CHECKED_OFF);
            this.cbxShowChecked.ImageList = this.ilShowChecked;
            this.cbxShowChecked.ImageList.ImageSize = new System.Drawing.Size(28, 28);
            this.cbxShowChecked.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.cbxShowChecked.ImageIndex = 0;

            // Index 0 is the select-all label and index 1 the deselect-all label.
            // CbxSelectAll_CheckedChanged shows index 1 when the box is checked, so the text names
            // the action a second click would take.
            this.slSelectAll = new List<string>();
            this.slSelectAll.Add(Properties.Resources.TSI_TXT_COMMON_SELECT_ALL);
            this.slSelectAll.Add(Properties.Resources.TSI_TXT_COMMON_DESELECT_ALL);

            // Starts at zero, because the tree is empty until the worker finishes.
            this.lblSelection.Text = string.Format(Properties.Resources.TSI_TXT_COMMON_SELECTED_COUNT_1, 0, ImportConstant.MaxChannelCount);

            this.statusBar.Renderer = new ToolStripCustomRenderer();
            this.lblBarToolStrip.Spring = true;
            this.lblBarToolStrip.Text = string.Empty;

            // The preview reads channel data from the same root folder that Load and OK use;
            // InitializePreview runs before any LoadPreview call.
            this.previewUpdator = new PreviewUpdator(this.pvPreview, AppGlobalVariable.Manager.TimeSeriesDataRootDir);
            this.previewUpdator.InitializePreview();
            // Keeps the selected node highlighted while focus is in the property grid or the
            // preview.
            this.tvExMain.HideSelection = false;

            this.Height = 686; // もう少し大きなサイズにしないと初回起動時に一部が見切れてしまう。
        }

        /// <summary>
        /// ツリービューのコンテクストメニュー初期化
        /// </summary>
        private void InitializeContextMenu()
        {
            this.cmsTree = new ContextMenuStrip();
            this.msiCheckSelected = new ToolStripMenuItem();
            this.msiCheckSelected.Text = Properties.Resources.TSI_TXT_MENU_CHECK_SELECTED;
            // Both items take the tree's font so the menu matches the tree text.
            this.msiCheckSelected.Font = this.tvExMain.Font;
            this.msiUncheckSelected = new ToolStripMenuItem();
            this.msiUncheckSelected.Text = Properties.Resources.TSI_TXT_MENU_UNCECK_SELECTED;
            this.msiUncheckSelected.Font = this.tvExMain.Font;

            this.cmsTree.Items.Add(this.msiCheckSelected);
            this.cmsTree.Items.Add(this.msiUncheckSelected);

            // Attaching the strip to the tree makes a right-click raise CmsTree_Opening, which
            // suppresses the menu when nothing is multi-selected.
            this.tvExMain.ContextMenuStrip = this.cmsTree;
        }

        /// <summary>
        /// UIイベント登録
        /// </summary>
        private void SubscribeEvent()
        {
            this.Load += this.FormLoadChannels_Load;
            this.btnOK.Click += this.BtnOK_Click;
            this.btnCancel.Click += this.BtnCancel_Click;
            this.cbxSelectAll.CheckedChanged += this.CbxSelectAll_CheckedChanged;
            this.cbxShowChecked.CheckedChanged += this.CbxShowChecked_CheckedChanged;
            this.tbxInstrumentName.TextChanged += this.TbxInstrumentName_TextChanged;
            this.tbxChannelName.TextChanged += this.TbxChannelName_TextChanged;
            this.tvExMain.AfterCheck += this.TvExMain_AfterCheck;
            this.tvExMain.AfterSelect += this.TvExMain_AfterSelect;
            // This subscription needs previewUpdator, which InitializeControl created earlier.
            this.previewUpdator.UpdateAxisX += this.PreviewUpdator_UpdateAxisX;
            this.cmsTree.Opening += this.CmsTree_Opening;
            this.msiCheckSelected.Click += this.MiCheckSelected_Click;
            this.msiUncheckSelected.Click += this.MiUncheckSelected_Click;
        }

        /// <summary>
        /// チャンネル読込設定フォーム ロードイベント（マルチスレッド）
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormLoadChannels_Load(object sender, EventArgs e)
        {
            // A new worker is made on each Load. The data root goes in a dictionary under the
            // "dataDir" key, which Worker_DoWork reads back.
            var worker = new BackgroundWorker();
            worker.DoWork += this.Worker_DoWork;
            worker.RunWorkerCompleted += this.Worker_RunWorkerCompleted;
            Dictionary<string, string> property = new Dictionary<string, string>() { { "dataDir", AppGlobalVariable.Manager.TimeSeriesDataRootDir } };
            worker.RunWorkerAsync(property);

            // The tree, grid and both buttons stay disabled until Worker_RunWorkerCompleted
            // re-enables them, which it does in every branch.
            this.UpdateControlEnability(false);
            // Asks for a repaint of the cancel button so its disabled state is drawn.
            this.btnCancel.Invalidate();
        }

        /// <summary>
        /// チェックボックス、全選択 チェック変更イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CbxSelectAll_CheckedChanged(object sender, EventArgs e)
        {
            var cbxSelectAll = sender as CheckBox;
            if (cbxSelectAll == null)
            {
                return;
            }

            // Hands the new state to the tree, which applies it to its nodes; the selection label
            // is refreshed by TvExMain_AfterCheck as nodes change.
            this.tvExMain.ChangeAllExpandedAndVisibleCheckedState(cbxSelectAll.Checked);

            // When checked, the text switches to the deselect-all label; when unchecked, it
            // switches back to select-all.
            if (cbxSelectAll.Checked)
            {
                cbxSelectAll.Text = this.slSelectAll[1];
            }
            else
            {
                cbxSelectAll.Text = this.slSelectAll[0];
            }
        }

        /// <summary>
        /// チェックボックス、チェックビタンイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CbxShowChecked_CheckedChanged(object sender, EventArgs e)
        {
            var cbx = sender as CheckBox;
            if (cbx == null)
            {
                return;
            }

            // The selector reads cbxShowChecked.Checked itself, so re-filtering here picks up the
            // state that just changed.
            this.tvExMain.Filter(this.InstrumentChannelCheckedSelector, false, false);
            if (cbx.Checked)
            {
                cbx.ImageIndex = 1;
            }
            else
            {
                cbx.ImageIndex = 0;
            }
        }

        /// <summary>
        /// ツリーチェック変更イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TvExMain_AfterCheck(object sender, TreeViewEventArgs e)
        {
            // Recounts the whole tree on each change instead of adding or subtracting one, so bulk
            // changes from select-all or the context menu leave checkedCount exact.
            this.checkedCount = this.tvExMain.GetCheckedItemCount();
            this.lblSelection.Text = string.Format(Properties.Resources.TSI_TXT_COMMON_SELECTED_COUNT_1, this.checkedCount, ImportConstant.MaxChannelCount);

            System.Drawing.Color colorAlert = new System.Drawing.Color();
            // The label turns red only when the count is strictly above the limit; a count equal
            // to the limit keeps the normal color.
            if (this.checkedCount > ImportConstant.MaxChannelCount)
            {
                colorAlert = System.Drawing.Color.FromArgb(255, 255, 0, 0);
            }
            else
            {
                // The same color the designer sets on lblSelection as RoyalBlue.
                colorAlert = System.Drawing.Color.FromArgb(255, 65, 105, 225);
            }

            this.lblSelection.BackColor = colorAlert;
        }

        /// <summary>
        /// ツリーチェック 選択変更イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TvExMain_AfterSelect(object sender, TreeViewEventArgs e)
        {
            // A node whose tag is not a ChannelSourceItem, or has no source object, clears the
            // property grid but leaves the preview as it was.
            var srcItem = e.Node.Tag as ChannelSourceItem;
            if (srcItem == null)
            {
                this.propMain.SelectedObject = string.Empty;
                return;
            }

            var dataSource = srcItem.SourceObject;
            if (dataSource == null)
            {
                this.propMain.SelectedObject = string.Empty;
                return;
            }

            // Adds a ReadOnly attribute to this instance through TypeDescriptor, so the
            // PropertyGrid shows its properties but does not let them be edited.
            TypeDescriptor.AddAttributes(dataSource, new ReadOnlyAttribute(true));
            this.propMain.SelectedObject = dataSource;

            // Only a ChannelMeta gets a plot; any other source object empties the preview.
            if (dataSource is ChannelMeta)
            {
                this.previewUpdator.LoadPreview((ChannelMeta)dataSource);
            }
            else
            {
                this.previewUpdator.EmptyPreview();
            }
        }

        /// <summary>
        /// ツリー開くイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmsTree_Opening(object sender, CancelEventArgs e)
        {
            // Cancelling the Opening event keeps the menu from appearing when no nodes are
            // multi-selected.
            if (this.tvExMain.MultiSelectedNodes == null || this.tvExMain.MultiSelectedNodes.Count == 0)
            {
                e.Cancel = true;
                return;
            }
        }

        /// <summary>
        /// ツリーノード選択チェック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void MiCheckSelected_Click(object sender, EventArgs e)
        {
            // Guards against a null or empty selection before iterating.
            if (this.tvExMain.MultiSelectedNodes == null || this.tvExMain.MultiSelectedNodes.Count == 0)
            {
                return;
            }

            foreach (var item in this.tvExMain.MultiSelectedNodes)
            {
                // Only nodes whose state actually changes are set. Each change raises AfterCheck,
                // which recounts.
                if (item != null && !item.Checked)
                {
                    item.Checked = true;
                }
            }
        }

        /// <summary>
        /// ツリーノード選択チェック外す
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void MiUncheckSelected_Click(object sender, EventArgs e)
        {
            if (this.tvExMain.MultiSelectedNodes == null || this.tvExMain.MultiSelectedNodes.Count == 0)
            {
                return;
            }

            foreach (var item in this.tvExMain.MultiSelectedNodes)
            {
                // The mirror of MiCheckSelected_Click: only checked nodes are cleared, and
                // AfterCheck recounts after each one.
                if (item != null && item.Checked)
                {
                    item.Checked = false;
                }
            }
        }

        /// <summary>
        /// チェックボックス、機器名イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TbxInstrumentName_TextChanged(object sender, EventArgs e)
        {
            // Re-filters on each keystroke; the selector reads both text boxes, so either box
            // changing needs a full pass.
            this.tvExMain.Filter(this.InstrumentChannelCheckedSelector, false, false);
        }

        /// <summary>
        /// チェックボックス、 チャンネル名イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TbxChannelName_TextChanged(object sender, EventArgs e)
        {
            // Same full re-filter as the instrument box, driven by the channel-name text.
            this.tvExMain.Filter(this.InstrumentChannelCheckedSelector, false, false);
        }

        /// <summary>
        /// OKボタンイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnOK_Click(object sender, EventArgs e)
        {
            // Zero checked channels cannot be confirmed. Setting DialogResult to None keeps the
            // dialog open after the message.
            if (this.checkedCount == 0)
            {
                MessageBoxEx.Show(this, Properties.Resources.TSI_MSG_COMMON_MEASUREMENT_ITEMS_NOT_SELECTED, MessageBoxType.Error, MessageBoxButtons.OK);
                this.DialogResult = DialogResult.None;
                return;
            }

            // Confirmation is refused above MaxChannelCount checked channels, and the same count is
            // filled into the message.
            if (this.checkedCount > ImportConstant.MaxChannelCount)
            {
                MessageBoxEx.Show(this, string.Format(Properties.Resources.TSI_MSG_INFO_CHANNEL_OVER, ImportConstant.MaxChannelCount), MessageBoxType.Error, MessageBoxButtons.OK);
                this.DialogResult = DialogResult.None;
                return;
            }

            // The selection map, keyed by channel id with true meaning selected, is read on the UI
            // thread before the task starts, because the task must not touch the tree.
            var chSelections = this.tvExMain.GetChannelSelectionDictionary();
            this.UpdateControlEnability(false);

            // Filled by the task and written back as the new contents of the metadata file.
            List<ChannelMeta> selectedMetas = new List<ChannelMeta>();
            Task.Factory.StartNew(() =>
            {
                // フォルダ削除
                string filePath = Path.Combine(AppGlobalVariable.Manager.TimeSeriesDataRootDir, ImportConstant.ChannelMetaFileName);
                // If the metadata file is missing, or deserializes to null, the task ends without
                // error, and the continuation still closes the dialog with OK.
                if (!File.Exists(filePath))
                {
                    return;
                }

                // 選択した波形だけ残す
                var metas = JsonSerializer.DeserializeFromFile<List<ChannelMeta>>(filePath, Encoding.UTF8);
                if (metas == null)
                {
                    return;
                }

                string channelDataRootFolder = Path.Combine(AppGlobalVariable.Manager.TimeSeriesDataRootDir, ImportConstant.ChannelDataRootFolderName);
                foreach (var item in metas)
                {
                    string channelId = item._Id;
                    // A channel is kept only if its id is in the map with true. Example: with the
                    // map {"a": true, "b": false} and metas a, b, c, meta a is kept and the
                    // folders of b and c are deleted, since c is not in the map.
                    if (chSelections.ContainsKey(channelId) && chSelections[channelId])
                    {
                        selectedMetas.Add(item);
                        continue;
                    }

                    string channelFolderPath = Path.Combine(channelDataRootFolder, channelId);
                    if (Directory.Exists(channelFolderPath))
                    {
                        try
                        {
                            // Recursive delete of the channel's data folder. A failure is
                            // swallowed, so that folder can remain even though its meta is dropped
                            // from the file.
                            Directory.Delete(channelFolderPath, true);
                        }
                        catch
                        {
                        }
                    }
                }

                // Overwrites the metadata file with the kept entries, in their original order.
                JsonSerializer.SerializeToFile(filePath, selectedMetas, Encoding.UTF8);
            }).ContinueWith(_ =>
            {
                // Runs on the synchronization context captured when OK was clicked, so the
                // controls can be touched. Controls are re-enabled first. A task exception shows
                // its base message and leaves the dialog open; otherwise the dialog closes with
                // OK. Exceptions thrown here are swallowed.
                try
                {
                    this.UpdateControlEnability(true);
                    if (_.Exception != null)
                    {
                        MessageBoxEx.Show(this, _.Exception.GetBaseException().Message, MessageBoxType.Exclamation, MessageBoxButtons.OK);
                        return;
                    }

                    this.DialogResult = DialogResult.OK;
                    this.Close();
                }
                catch
                {
                }
            }, TaskScheduler.FromCurrentSynchronizationContext());
        }

        /// <summary>
        /// キャンセルボタンイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnCancel_Click(object sender, EventArgs e)
        {
            // Closes with Cancel only after the user confirms; answering No leaves the dialog open
            // and unchanged.
            if (MessageBoxEx.Show(this, Properties.Resources.TSI_MSG_IMPORT_TS_CANCEL_CONFIRM, MessageBoxType.Question, MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                this.DialogResult = DialogResult.Cancel;
                this.Close();
            }
        }

        /// <summary>
        /// ワーカー処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Worker_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                // Gives the worker thread the captured UI culture, and uses the invariant culture
                // for formatting and parsing during deserialization.
                Thread.CurrentThread.CurrentUICulture = this.uiCulture;
                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;

                // Reads the key set in FormLoadChannels_Load; the cast requires the worker
                // argument to be that dictionary.
                string dataDir = ((Dictionary<string, string>)e.Argument)["dataDir"];
                string filePath = Path.Combine(dataDir, ImportConstant.ChannelMetaFileName);
                if (!File.Exists(filePath))
                {
                    // This exception reaches Worker_RunWorkerCompleted as e.Error, where its
                    // message is shown and written to the status bar.
                    throw new InvalidOperationException("A time series data file has not been found.");
                }

                var tsList = JsonSerializer.DeserializeFromFile<List<BRILAVEL.GENNECT.One.TimeSeries.Model.ChannelMeta>>(filePath, Encoding.UTF8);
                // The Selected factory turns the metadata list into the source items the tree
                // loads; they are handed to the completion handler through e.Result.
                var srcItems = ChannelSourceItemFactory.Create(ChannelSourceItemFactory.FactoryName.Selected).GetChannelSourceItems(tsList);

                e.Result = srcItems;
            }
            catch (OperationCanceledException)
            {
                // Marks the run as cancelled so the completion handler takes its cancelled branch.
                e.Cancel = true;
            }
            catch (Exception)
            {
                // Rethrown so the BackgroundWorker stores the exception in e.Error instead of
                // losing it.
                throw;
            }
        }

        /// <summary>
        /// ワーカー処理完了
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Exactly one of three outcomes applies: cancelled, failed, or succeeded. Each writes
            // its own status text, and the two failure outcomes set the progress to 0.
            if (e.Cancelled)
            {
                MessageBoxEx.Show(this, Properties.Resources.TSI_MSG_COMMON_OPERATION_CANCELED, MessageBoxType.Error, MessageBoxButtons.OK);
                this.pgWriter.UpdateProgress(Properties.Resources.TSI_MSG_COMMON_OPERATION_CANCELED, 0);
            }
            else if (e.Error != null)
            {
                MessageBoxEx.Show(this, e.Error.Message, MessageBoxType.Exclamation, MessageBoxButtons.OK);
                this.pgWriter.UpdateProgress(e.Error.Message, 0);
            }
            else
            {
                this.pgWriter.UpdateProgress(Properties.Resources.TSI_MSG_IMPORT_TS_COMPLETED, 100);
                // Passing true loads the nodes checked, and checkedCount is then taken from the
                // tree so that OK sees the loaded count.
                this.UpdateTreeView(e.Result as List<SourceItemBase>, true);
                this.checkedCount = this.tvExMain.GetCheckedItemCount();
                this.lblSelection.Text = string.Format(Properties.Resources.TSI_TXT_COMMON_SELECTED_COUNT_1, this.checkedCount, ImportConstant.MaxChannelCount);
            }

            // Runs in all three outcomes: resets the progress bar and re-enables the controls
            // disabled in Load.
            this.pgBarToolStrip.Style = ProgressBarStyle.Blocks;
            this.pgBarToolStrip.Value = 0;
            this.UpdateControlEnability(true);
        }

        /// <summary>
        /// プレビュー再表示
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PreviewUpdator_UpdateAxisX(object sender, EventArgs e)
        {
            // Redraws the preview whenever previewUpdator raises its x-axis event.
            this.previewUpdator.UpdatePreview();
        }

        /// <summary>
        /// コントロールの状態設定
        /// </summary>
        /// <param name="isEnabled"></param>
        private void UpdateControlEnability(bool isEnabled)
        {
            // Only the tree, the property grid and the two buttons are toggled; the filter boxes
            // and checkboxes stay usable while work runs.
            this.tvExMain.Enabled = isEnabled;
            this.propMain.Enabled = isEnabled;
            this.btnOK.Enabled = isEnabled;
            this.btnCancel.Enabled = isEnabled;
        }

        /// <summary>
        /// ツリー更新
        /// </summary>
        /// <param name="sourceItems"></param>
        private void UpdateTreeView(List<SourceItemBase> sourceItems, bool isChecked)
        {
            // ツリーのイメージ
            ImageList imageList = ImportImageList.GetTreeImageList();
            // The tree's image list supplies the images that ImageIndex refers to, and the filter
            // selector tests nodes against indices 3, 5 and 6.
            this.tvExMain.ImageList = imageList;

            // ツリーに表示する機器情報、チャンネル情報、キャンペーン情報、コメント情報、計測品情報を読込む
            this.tvExMain.LoadSourceItems(sourceItems, isChecked);
        }

        /// <summary>
        /// プレビュー更新
        /// </summary>
        /// <param name="model"></param>
        private void UpdatePreview(PlotModel pModel)
        {
            // Setting the model and then invalidating makes the view redraw with the new plot.
            this.pvPreview.Model = pModel;
            this.pvPreview.Invalidate();
        }

        /// <summary>
        /// ツリービューの表示/非表示状態に応じて、一時ファイルごとにチャンネルのIDを格納
        /// </summary>
        private Dictionary<string, List<FileGroupData.ChannelData>> GetFileGroupSelectedChannelsDictionary()
        {
            var fileGroupSelectedChannelsDict = new Dictionary<string, List<FileGroupData.ChannelData>>();

            // A missing or empty tree gives an empty dictionary.
            if (this.tvExMain == null || this.tvExMain.Nodes == null || this.tvExMain.Nodes.Count == 0)
            {
                return fileGroupSelectedChannelsDict;
            }

            // Root nodes are not inspected themselves; the walk starts at their children.
            foreach (TreeNodeEx item in this.tvExMain.Nodes)
            {
                if (item != null && item.Nodes != null && item.Nodes.Count != 0)
                {
                    this.GetFileGroupSelectedChannelsDictionary(item.Nodes, fileGroupSelectedChannelsDict);
                }
            }

            return fileGroupSelectedChannelsDict;
        }

        /// <summary>
        /// ツリービューの表示/非表示状態に応じて、一時ファイルごとにチャンネルのIDを格納
        /// </summary>
        private void GetFileGroupSelectedChannelsDictionary(TreeNodeCollectionEx nodes, Dictionary<string, List<FileGroupData.ChannelData>> dict)
        {
            // Walks the nodes depth-first. A FileGroupData node adds its id as a key with an empty
            // list, without replacing an existing key. A checked ChannelData node is appended to
            // the last entry.
            foreach (TreeNodeEx item in nodes)
            {
                if (item == null)
                {
                    continue;
                }

                var srcItem = item.Tag as SourceItemBase;
                if (srcItem == null)
                {
                    continue;
                }

                var dataSource = srcItem.SourceObject;
                if (dataSource is FileGroupData)
                {
                    var fileGroup = dataSource as FileGroupData;
                    // A repeated group id adds no new key. Example: in the walk order G1, G2, G1,
                    // the channels found after the second G1 go to G2's list.
                    if (!dict.ContainsKey(fileGroup.FileGroupID))
                    {
                        dict[fileGroup.FileGroupID] = new List<FileGroupData.ChannelData>();
                    }
                }
                else if (dataSource is FileGroupData.ChannelData && item.Checked)
                {
                    var ch = dataSource as FileGroupData.ChannelData;

                    // dictが空の場合は処理を抜ける
                    var lastKey = dict.LastOrDefault();
                    // LastOrDefault returns a default pair with a null key only when the
                    // dictionary has no entries, which happens when a channel appears before any
                    // file group.
                    if (lastKey.Equals(default(KeyValuePair<string, List<FileGroupData.ChannelData>>)))
                    {
                        continue;
                    }

                    // With additions only, Dictionary enumerates in insertion order, so this is
                    // the file group most recently met in the walk.
                    dict[lastKey.Key].Add(ch);
                }

                // Recursion continues into the children of every node, whether or not the node
                // matched a type above.
                if (item.Nodes != null && item.Nodes.Count != 0)
                {
                    this.GetFileGroupSelectedChannelsDictionary(item.Nodes, dict);
                }
            }
        }

        /// <summary>
        /// 指定されたパスのディレクトリが存在するかをチェックし、存在する場合はこれを削除。
        /// </summary>
        /// <param name="dir"></param>
        private bool DeleteDir(string dir)
        {
            bool ret = false;

            // A null or empty path, or a folder that does not exist, returns false without
            // touching the disk.
            if(string.IsNullOrEmpty(dir) || !Directory.Exists(dir))
            {
                return ret;
            }

            string dirDest = dir;
            // With exactly one *.BIN file, the folder is kept and only the named files and
            // subfolders inside it are removed; in any other case the whole folder is deleted on a
            // background task.
            if (Directory.GetFiles(dirDest,"*.BIN").Length == 1)
            {
                // File.Delete does not throw when the file is absent, but it does throw when the
                // folder is missing or the file is locked, and this call is outside the try.
                File.Delete(Path.Combine(dirDest, Constant.ChannelMetaFileName));
                try
                {
                    // If the first Directory.Delete throws, the second is skipped, because both
                    // are in the same try.
                    Directory.Delete(Path.Combine(dirDest, Constant.ChannelDataRootFolderName), true);
                    Directory.Delete(Path.Combine(dirDest, Constant.ArbEventsFolderName), true);
                }
                catch{}
                File.Delete(Path.Combine(dirDest, Constant.ChannelDataFileName));
                File.Delete(Path.Combine(dirDest, Constant.ChannelsSummaryFileName));
                File.Delete(Path.Combine(dirDest, Constant.LayoutMetaFileName));
                File.Delete(Path.Combine(dirDest, Constant.ProductIoManagerFileName));

                File.Delete(Path.Combine(dirDest, "channels_all_data.crf"));
                File.Delete(Path.Combine(dirDest, "channels_all_aggregate_1.crf"));
                File.Delete(Path.Combine(dirDest, "channels_all_aggregate_2.crf"));
                File.Delete(Path.Combine(dirDest, "channels_all_aggregate_3.crf"));
                File.Delete(Path.Combine(dirDest, "channels_all_aggregate_4.crf"));
                File.Delete(Path.Combine(dirDest, "channels_all_aggregate_5.crf"));
                File.Delete(Path.Combine(dirDest, "channels_all_aggregate_6.crf"));
                File.Delete(Path.Combine(dirDest, "channels_all_aggregate_7.crf"));
                File.Delete(Path.Combine(dirDest, "channnels_wire.dat"));

                ret = true;
            }
            else
            {
                //非同期Taskにてデータフォルダ削除処理
                Task.Factory.StartNew(() =>
                {
                    // Recursive delete of the whole folder, run on a thread-pool thread.
                    Directory.Delete(dir, true);

                }).ContinueWith(t =>
                {
                    // The continuation runs on the UI context, so the message box can use this
                    // form as its owner.
                    if (t.Exception != null)
                    {
                        /* エラー発生 */
                        ret = false;
                        MessageBoxEx.Show(this, t.Exception.Message, MessageBoxType.Exclamation, MessageBoxButtons.OK);
                    }

                    ret = true;

                }, TaskScheduler.FromCurrentSynchronizationContext());
            }

            return ret;
        }

        /// <summary>
        /// デザイナー コントロール初期化
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormSelectChannels));
            this.splitMain = new SplitContainer();
            this.tvExMain = new TreeViewEx();
            this.splitRight = new SplitContainer();
            this.propMain = new PropertyGrid();
            this.pvPreview = new global::OxyPlot.WindowsForms.PlotView();
            this.tlpMain = new TableLayoutPanel();
            this.tlpBottom = new TableLayoutPanel();
            this.btnCancel = new Button();
            this.btnOK = new Button();
            this.tlpTop = new TableLayoutPanel();
            this.lblSelection = new Label();
            this.cbxSelectAll = new CheckBox();
            this.cbxShowChecked = new CheckBox();
            this.lblInstrumentName = new Label();
            this.lblChannelName = new Label();
            this.tbxInstrumentName = new global::BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox();
            this.tbxChannelName = new global::BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox();
            this.statusBar = new StatusStrip();
            this.pgBarToolStrip = new ToolStripProgressBar();
            this.lblBarToolStrip = new ToolStripStatusLabel();
            this.pnlInvisible = new Panel();
            ((ISupportInitialize)this.splitMain).BeginInit();
            this.splitMain.Panel1.SuspendLayout();
            this.splitMain.Panel2.SuspendLayout();
            this.splitMain.SuspendLayout();
            ((ISupportInitialize)this.splitRight).BeginInit();
            this.splitRight.Panel1.SuspendLayout();
            this.splitRight.Panel2.SuspendLayout();
            this.splitRight.SuspendLayout();
            this.tlpMain.SuspendLayout();
            this.tlpBottom.SuspendLayout();
            this.tlpTop.SuspendLayout();
            this.statusBar.SuspendLayout();
            this.pnlInvisible.SuspendLayout();
            this.SuspendLayout();
            //
            // splitMain
            //
            resources.ApplyResources(this.splitMain, "splitMain");
            this.splitMain.Name = "splitMain";
            this.splitMain.Panel1.Controls.Add(this.tvExMain);
            this.splitMain.Panel2.Controls.Add(this.splitRight);
            //
            // tvExMain
            //
            resources.ApplyResources(this.tvExMain, "tvExMain");
            this.tvExMain.Name = "tvExMain";
            this.tvExMain.SelectedNode = null;
            this.tvExMain.TriStateStyle = TriStateStyles.Standard;
            //
            // splitRight
            //
            resources.ApplyResources(this.splitRight, "splitRight");
            this.splitRight.Name = "splitRight";
            this.splitRight.Panel1.Controls.Add(this.propMain);
            this.splitRight.Panel2.Controls.Add(this.pvPreview);
            //
            // propMain
            //
            resources.ApplyResources(this.propMain, "propMain");
            this.propMain.Name = "propMain";
            //
            // pvPreview
            //
            resources.ApplyResources(this.pvPreview, "pvPreview");
            this.pvPreview.Name = "pvPreview";
            this.pvPreview.PanCursor = Cursors.Hand;
            this.pvPreview.ZoomHorizontalCursor = Cursors.SizeWE;
            this.pvPreview.ZoomRectangleCursor = Cursors.SizeNWSE;
            this.pvPreview.ZoomVerticalCursor = Cursors.SizeNS;
            //
            // tlpMain
            //
            resources.ApplyResources(this.tlpMain, "tlpMain");
            this.tlpMain.Controls.Add(this.splitMain, 0, 1);
            this.tlpMain.Controls.Add(this.tlpBottom, 0, 2);
            this.tlpMain.Controls.Add(this.tlpTop, 0, 0);
            this.tlpMain.Name = "tlpMain";
            //
            // tlpBottom
            //
            resources.ApplyResources(this.tlpBottom, "tlpBottom");
            this.tlpBottom.Controls.Add(this.btnCancel, 2, 0);
            this.tlpBottom.Controls.Add(this.btnOK, 1, 0);
            this.tlpBottom.Name = "tlpBottom";
            //
            // btnCancel
            //
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            //
            // btnOK
            //
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            //
            // tlpTop
            //
            resources.ApplyResources(this.tlpTop, "tlpTop");
            this.tlpTop.Controls.Add(this.lblSelection, 0, 1);
            this.tlpTop.Controls.Add(this.cbxSelectAll, 1, 1);
            this.tlpTop.Controls.Add(this.cbxShowChecked, 2, 1);
            this.tlpTop.Controls.Add(this.pnlInvisible, 3, 1);
            this.tlpTop.Name = "tlpTop";
            //
            // lblSelection
            //
            resources.ApplyResources(this.lblSelection, "lblSelection");
            this.lblSelection.BackColor = System.Drawing.Color.RoyalBlue;
            this.lblSelection.ForeColor = System.Drawing.Color.White;
            this.lblSelection.Name = "lblSelection";
            //
            // cbxSelectAll
            //
            resources.ApplyResources(this.cbxSelectAll, "cbxSelectAll");
            this.cbxSelectAll.Name = "cbxSelectAll";
            this.cbxSelectAll.UseVisualStyleBackColor = true;
            //
            // cbxShowChecked
            //
            resources.ApplyResources(this.cbxShowChecked, "cbxShowChecked");
            this.cbxShowChecked.Name = "cbxShowChecked";
            this.cbxShowChecked.UseVisualStyleBackColor = true;
            //
            // lblInstrumentName
            //
            resources.ApplyResources(this.lblInstrumentName, "lblInstrumentName");
            this.lblInstrumentName.Name = "lblInstrumentName";
            //
            // lblChannelName
            //
            resources.ApplyResources(this.lblChannelName, "lblChannelName");
            this.lblChannelName.Name = "lblChannelName";
            //
            // tbxInstrumentName
            //
            resources.ApplyResources(this.tbxInstrumentName, "tbxInstrumentName");
            this.tbxInstrumentName.Name = "tbxInstrumentName";
            //
            // tbxChannelName
            //
            resources.ApplyResources(this.tbxChannelName, "tbxChannelName");
            this.tbxChannelName.Name = "tbxChannelName";
            //
            // statusBar
            //
            this.statusBar.Items.AddRange(new ToolStripItem[] { this.pgBarToolStrip, this.lblBarToolStrip });
            resources.ApplyResources(this.statusBar, "statusBar");
            this.statusBar.Name = "statusBar";
            //
            // pgBarToolStrip
            //
            this.pgBarToolStrip.Name = "pgBarToolStrip";
            resources.ApplyResources(this.pgBarToolStrip, "pgBarToolStrip");
            //
            // lblBarToolStrip
            //
            this.lblBarToolStrip.Name = "lblBarToolStrip";
            resources.ApplyResources(this.lblBarToolStrip, "lblBarToolStrip");
            this.lblBarToolStrip.Spring = true;
            //
            // pnlInvisible
            //
            this.pnlInvisible.Controls.Add(this.lblInstrumentName);
            this.pnlInvisible.Controls.Add(this.lblChannelName);
            this.pnlInvisible.Controls.Add(this.tbxInstrumentName);
            this.pnlInvisible.Controls.Add(this.tbxChannelName);
            resources.ApplyResources(this.pnlInvisible, "pnlInvisible");
            this.pnlInvisible.Name = "pnlInvisible";
            //
            // FormSelectChannels
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.tlpMain);
            this.Controls.Add(this.statusBar);
            this.Name = "FormSelectChannels";
            this.splitMain.Panel1.ResumeLayout(false);
            this.splitMain.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.splitMain).EndInit();
            this.splitMain.ResumeLayout(false);
            this.splitRight.Panel1.ResumeLayout(false);
            this.splitRight.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.splitRight).EndInit();
            this.splitRight.ResumeLayout(false);
            this.tlpMain.ResumeLayout(false);
            this.tlpBottom.ResumeLayout(false);
            this.tlpTop.ResumeLayout(false);
            this.tlpTop.PerformLayout();
            this.statusBar.ResumeLayout(false);
            this.statusBar.PerformLayout();
            this.pnlInvisible.ResumeLayout(false);
            this.pnlInvisible.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
