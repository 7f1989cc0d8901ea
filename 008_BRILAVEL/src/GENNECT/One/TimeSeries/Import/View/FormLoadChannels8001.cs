/*
 * Loads the channel structure of the import target files on a background worker, shows it in up to
 * four checkable trees, and imports the checked channels on a second worker. On Load, a new
 * FilterManager is stored in the shared AppGlobalVariable.Manager, and its events drive the status
 * bar. The load worker's source items are turned into tabs by UpdateTreeView. Import gathers the
 * checked channels per file group, rejects empty, oversized or zero-data selections, and runs the
 * import worker, plus an all-channel metadata worker when IsDirectImport is set. On success the
 * form either opens FormSelectChannels or closes with DialogResult.OK and fills TimeSeriesDataDir
 * and ImportedCommonHeader; on cancel or error it deletes output under the manager's
 * TimeSeriesDataRootDir.
 */
#region Imports
using BRILAVEL.GENNECT.One.Gui.Winforms.MessageBox;
using BRILAVEL.GENNECT.One.Gui.Winforms.TreeView;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Manager;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using IO = System.IO;
using Thread = System.Threading.Thread;
using AppGlobalVariable = BRILAVEL.GENNECT.One.TimeSeries.Import.Model.AppGlobalVariable;
#endregion
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.View {
	/// <summary>
	/// 名称：汎用ユーティリティチャンネル選択画面
	/// 処理：取り込んだファイルからチャンネルを読み込む
	/// </summary>
	public partial class FormLoadChannels8001 : Form {
		/// <summary>
		/// 選択されたチャンネル数。
		/// </summary>
		private long checkedCount;
		/// <summary>
		/// Supplies the data root and import target directories to the load worker and is handed on
		/// to FormSelectChannels; it is built in the constructor before InitializeComponent.
		/// </summary>
		private ImportViewModel viewModel;
		/// <summary>
		/// Writes messages and percentages from manager events and worker completions to the
		/// status-bar progress bar and label.
		/// </summary>
		private ProgressWriter pgWriter;
		/// <summary>
		/// Images for cbxShowChecked: index 0 is shown while the box is unchecked, index 1 while it
		/// is checked.
		/// </summary>
		private ImageList ilShowChecked;
		/// <summary>
		/// Captions for cbxSelectAll: index 0 (select all) is shown while unchecked, index 1
		/// (deselect all) while checked.
		/// </summary>
		private List<string> slSelectAll;
		/// <summary>
		/// 途中でスレッドを切り替えるので、切り替わったスレッドで
		/// 立ち上がったバックグラウンドワーカーのストリング表記で日本語が出るように
		/// </summary>
		private CultureInfo uiCulture;
		/// <summary>
		/// Attached only to tvExMain; the other three trees get no context menu.
		/// </summary>
		private ContextMenuStrip cmsTree;
		private ToolStripMenuItem msiCheckSelected;
		private ToolStripMenuItem msiUncheckSelected;

		/// <summary>
		/// ツリーで選択した一つ以上のチャンネルの属するグループレベルツリー(タイムシリーズデータ)から辿る
		/// "波形ディレクトリ名"
		/// </summary>
		public string TimeSeriesDataDir { get; private set; }

		/// <summary>
		/// ツリーで選択した一つ以上のチャンネルの属するグループレベルツリー(タイムシリーズデータ)から辿る
		/// "CommonHeader"
		/// </summary>
		public BRILAVEL.GENNECT.One.Common.Model.CommonHeader ImportedCommonHeader { get; private set; } = null;

		/// <summary>
		/// GENNECT ONE連携で同一レコーダ・ロガーを選択したか
		/// </summary>
		public bool IsDirectImport { private set; get; } = false;

		/// <summary>
		/// GENNECT ONE連携で対象とするレコーダ・ロガーが保存されているディレクトリパス
		/// </summary>
		public string DirectImportPath { private set; get; }

		/// <summary>
		/// GENNECT ONE連携で対象とするレコーダ・ロガーが保存されているディレクトリパスにあるBINファイルがどちらもタイムシリーズデータ(1つの収録)時の1の同一収録フォルダを示していて、
		/// 同一レコーダ・ロガーを選択したか
		/// </summary>
		public bool IsSameFileImport { get; private set; } = false;

		/// <summary>
		/// GENNECT ONE連携で対象とするレコーダ・ロガーが保存されているディレクトリパスにあるBINファイルからマスク設定した全チャンネルメタデータを取得する
		/// </summary>
		public List<ChannelMeta> DirectImportAllChMeta { get; private set; }

		/// <summary>
		/// The context menu must exist before SubscribeEvent, because that method hooks its Opening
		/// and item Click events. The UI culture is captured here on the UI thread so each worker
		/// can copy it onto its own thread.
		/// </summary>
		public FormLoadChannels8001(string gennectDataRootDir, string gennectHeaderMmf, bool isDirectImport, string directImportPath, bool isSameFileImport) {
			this.viewModel = new ImportViewModel(gennectDataRootDir, gennectHeaderMmf);
			this.InitializeComponent();
			if (!this.DesignMode) {
				this.InitializeControl();
				this.InitializeContextMenu();
				this.IsDirectImport = isDirectImport;
				this.DirectImportPath = directImportPath;
				this.IsSameFileImport = isSameFileImport;
				this.DirectImportAllChMeta = new List<ChannelMeta>();
				this.SubscribeEvent();
				this.pgWriter = new ProgressWriter(this.pgBarToolStrip, this.lblBarToolStrip);
				this.uiCulture = Thread.CurrentThread.CurrentUICulture;
			}
		}

		/// <summary>
		/// Predicate that tvExMain.Filter applies to decide which nodes stay visible. Instrument
		/// nodes, recognised by image index, pass on the instrument filter alone. Channel nodes (on
		/// or off image) must match the channel filter, have a parent that is not hidden and, while
		/// show-checked is on, be checked. Any other node passes. Example: with channel filter CH1
		/// and show-checked on, an unchecked CH10 under a visible instrument returns false.
		/// </summary>
		public bool InstrumentChannelCheckedSelector(TreeNodeEx node) {
			bool isCheckedOnly = cbxShowChecked.Checked;
			if (node.ImageIndex == (int)ImportConstant.SortTreeImageListSortIndex.Insturment) {
				// A whitespace-only filter counts as empty: a filter of two spaces would fail
				// Contains on most names, but IsNullOrWhiteSpace still lets the node through.
				if (node.Text.Contains(tbxInstrumentName.Text) || string.IsNullOrWhiteSpace(tbxInstrumentName.Text)) {
					return true;
				} else {
					return false;
				}
			} else if (node.ImageIndex == (int)ImportConstant.SortTreeImageListSortIndex.ChannelOff || node.ImageIndex == (int)ImportConstant.SortTreeImageListSortIndex.ChannelOn) {
				// A channel whose parent is null or not a TreeNodeEx is judged by the checked-only
				// rule alone.
				TreeNodeEx node2 = node.Parent as TreeNodeEx;
				if (node.Text.Contains(tbxChannelName.Text) || string.IsNullOrWhiteSpace(tbxChannelName.Text)) {
					if (node2 == null) {
						return !isCheckedOnly || node.Checked;
					} else {
						if (node2.Hidden) {
							return false;
						} else {
							return !isCheckedOnly || node.Checked;
						}
					}
				} else {
					return false;
				}
			} else {
				return true;
			}
		}

		/// <summary>
		/// Sets the show-checked images, the select-all captions, a selected count of 0 and preview
		/// as the default outcome.
		/// </summary>
		private void InitializeControl() {
			ilShowChecked = new ImageList();
			this.ilShowChecked.Images.Add(Resources.SHOW_CHECKED_ON);
			this.ilShowChecked.Images.Add(Resources.SHOW_CHECKED_OFF);
			this.cbxShowChecked.ImageList = this.ilShowChecked;
			// The images are drawn at 28 by 28 and centred on the check box.
			this.cbxShowChecked.ImageList.ImageSize = new System.Drawing.Size(28, 28);
			this.cbxShowChecked.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.cbxShowChecked.ImageIndex = 0;

			slSelectAll = new List<string>();
			this.slSelectAll.Add(Resources.TSI_TXT_COMMON_SELECT_ALL);
			this.slSelectAll.Add(Resources.TSI_TXT_COMMON_DESELECT_ALL);
			this.lblSelection.Text = string.Format(Resources.TSI_TXT_COMMON_SELECTED_COUNT_0, 0);
			this.statusBar.Renderer = new ToolStripCustomRenderer();

			this.lblBarToolStrip.Spring = true;
			this.lblBarToolStrip.Text = string.Empty;

			this.rbtnPreviewYes.Checked = true;
			this.tvExMain.HideSelection = false;

			// Leaves only tabPage1 in the control. UpdateTreeView adds pages 2, 3 and 4 back in
			// that order when their repository holds channels, and removes page 1 when its own
			// repository holds none.
			this.tabChannelSelect.TabPages.Remove(this.tabPage2);
			this.tabChannelSelect.TabPages.Remove(this.tabPage3);
			this.tabChannelSelect.TabPages.Remove(this.tabPage4);
		}

		/// <summary>
		/// The menu items take the tree's font so the menu text matches the tree.
		/// </summary>
		private void InitializeContextMenu() {
			this.cmsTree = new ContextMenuStrip();
			this.msiCheckSelected = new ToolStripMenuItem(Resources.TSI_TXT_MENU_CHECK_SELECTED);
			this.msiCheckSelected.Font = this.tvExMain.Font;
			this.msiUncheckSelected = new ToolStripMenuItem(Resources.TSI_TXT_MENU_UNCECK_SELECTED);
			this.msiUncheckSelected.Font = this.tvExMain.Font;
			this.cmsTree.Items.Add(this.msiCheckSelected);
			this.cmsTree.Items.Add(this.msiUncheckSelected);
			this.tvExMain.ContextMenuStrip = this.cmsTree;
		}

		/// <summary>
		/// All four trees share one AfterCheck and one AfterSelect handler, so the count and the
		/// property grid cover every tab. Manager events are hooked separately in
		/// SubscribeImportEvent because the manager is only created in Load.
		/// </summary>
		private void SubscribeEvent() {
			this.Load += new EventHandler(this.FormLoadChannels8000_Load);
			this.btnImport.Click += new EventHandler(this.BtnImport_Click);
			this.btnCancel.Click += new EventHandler(this.BtnCancel_Click);

			this.cbxSelectAll.CheckedChanged += new EventHandler(this.CbxSelectAll_CheckedChanged);
			this.cbxShowChecked.CheckedChanged += new EventHandler(this.CbxShowChecked_CheckedChanged);
			this.tbxInstrumentName.TextChanged += new EventHandler(this.TbxInstrumentName_TextChanged);
			this.tbxChannelName.TextChanged += new EventHandler(this.TbxChannelName_TextChanged);

			this.tvExMain.AfterCheck += new TreeViewEventHandler(this.TvExMain_AfterCheck);
			this.tvExMain.AfterSelect += new TreeViewEventHandler(this.TvExMain_AfterSelect);
			this.tvExSub.AfterCheck += new TreeViewEventHandler(this.TvExMain_AfterCheck);
			this.tvExSub.AfterSelect += new TreeViewEventHandler(this.TvExMain_AfterSelect);
			this.tvExMainSc.AfterCheck += new TreeViewEventHandler(this.TvExMain_AfterCheck);
			this.tvExMainSc.AfterSelect += new TreeViewEventHandler(this.TvExMain_AfterSelect);
			this.tvExSubSc.AfterCheck += new TreeViewEventHandler(this.TvExMain_AfterCheck);
			this.tvExSubSc.AfterSelect += new TreeViewEventHandler(this.TvExMain_AfterSelect);

			this.cmsTree.Opening += new System.ComponentModel.CancelEventHandler(this.CmsTree_Opening);
			this.msiCheckSelected.Click += new EventHandler(this.MiCheckSelected_Click);
			this.msiUncheckSelected.Click += new EventHandler(this.MiUncheckSelected_Click);
		}

		/// <summary>
		/// Each handler is removed before it is added so that repeated calls leave exactly one
		/// subscription per event on the same manager; removing a handler that is not attached does
		/// nothing in .NET.
		/// </summary>
		private void SubscribeImportEvent() {
			AppGlobalVariable.Manager.MessageChanged -= this.Manager_MessageChanged;
			AppGlobalVariable.Manager.ProgressChanged -= this.Manager_ProgressChanged;
			AppGlobalVariable.Manager.Cancelled -= this.Manager_Cancelled;
			AppGlobalVariable.Manager.Completed -= this.Manager_Completed;
			AppGlobalVariable.Manager.Started -= this.Manager_Started;
			AppGlobalVariable.Manager.MessageChanged += this.Manager_MessageChanged;
			AppGlobalVariable.Manager.ProgressChanged += this.Manager_ProgressChanged;
			AppGlobalVariable.Manager.Cancelled += this.Manager_Cancelled;
			AppGlobalVariable.Manager.Completed += this.Manager_Completed;
			AppGlobalVariable.Manager.Started += this.Manager_Started;
		}

		#region "ヘッダー制御"
		/// <summary>
		/// Passes the new state to tvExMain only; trees on the other tabs are not touched. The
		/// caption then swaps so the box offers the opposite action.
		/// </summary>
		private void CbxSelectAll_CheckedChanged(object sender, EventArgs e) {
			CheckBox cbx = sender as CheckBox;
			if (cbx == null) {
				return;
			}

			this.tvExMain.ChangeAllExpandedAndVisibleCheckedState(cbx.Checked);

			if (cbx.Checked) {
				cbx.Text = this.slSelectAll[1];
			} else {
				cbx.Text = this.slSelectAll[0];
			}
		}

		/// <summary>
		/// Re-runs the filter so the checked-only rule in InstrumentChannelCheckedSelector, which
		/// reads cbxShowChecked.Checked, takes effect at once.
		/// </summary>
		private void CbxShowChecked_CheckedChanged(object sender, EventArgs e) {
			CheckBox cbx = sender as CheckBox;
			if (cbx == null) {
				return;
			}

			this.tvExMain.Filter(this.InstrumentChannelCheckedSelector, false, false);

			if (cbx.Checked) {
				cbx.ImageIndex = 1;
			} else {
				cbx.ImageIndex = 0;
			}
		}

		/// <summary>
		/// Recomputes the total from all four trees on every check change. The label turns red
		/// (255,0,0) above MaxChannelCount and royal blue (65,105,225) otherwise. Example: if the
		/// limit were 4, three checked main channels plus two sub channels give 5, which turns the
		/// label red.
		/// </summary>
		private void TvExMain_AfterCheck(object sender, TreeViewEventArgs e) {
			this.checkedCount = this.tvExMain.GetCheckedItemCount();
			this.checkedCount += this.tvExSub.GetCheckedItemCount();
			this.checkedCount += this.tvExMainSc.GetCheckedItemCount();
			this.checkedCount += this.tvExSubSc.GetCheckedItemCount();
			this.lblSelection.Text = string.Format(Resources.TSI_TXT_COMMON_SELECTED_COUNT_1, this.checkedCount, ImportConstant.MaxChannelCount);
			System.Drawing.Color back;
			if (this.checkedCount > ImportConstant.MaxChannelCount) {
				back = System.Drawing.Color.FromArgb(255, 255, 0, 0);
			} else {
				back = System.Drawing.Color.FromArgb(255, 65, 105, 225);
			}

			this.lblSelection.BackColor = back;
		}

		/// <summary>
		/// A node without a ChannelSourceItem tag, or with a null source object, puts an empty
		/// string into the grid, which clears the previous item's properties.
		/// </summary>
		private void TvExMain_AfterSelect(object sender, TreeViewEventArgs e) {
			ChannelSourceItem item = e.Node.Tag as ChannelSourceItem;
			if (item == null) {
				propMain.SelectedObject = string.Empty;
				return;
			}

			object obj = item.SourceObject;
			if (obj == null) {
				propMain.SelectedObject = string.Empty;
				return;
			}
			// Adding ReadOnlyAttribute through TypeDescriptor marks this instance read-only for
			// the PropertyGrid without changing its class, so the user can inspect values but not
			// edit them.
			System.ComponentModel.TypeDescriptor.AddAttributes(obj, new ReadOnlyAttribute(true));
			propMain.SelectedObject = obj;
		}

		/// <summary>
		/// 右クリックメニュー開く前
		/// </summary>
		private void CmsTree_Opening(object sender, System.ComponentModel.CancelEventArgs e) {
			// Cancelling the Opening event suppresses the menu when nothing is multi-selected.
			if (this.tvExMain.MultiSelectedNodes == null || this.tvExMain.MultiSelectedNodes.Count == 0) {
				e.Cancel = true;
				return;
			}
		}

		/// <summary>
		/// 選択したノードをチェック
		/// </summary>
		private void MiCheckSelected_Click(object sender, EventArgs e) {
			// Guards against the same empty selection in case the item is clicked without the
			// menu's Opening check.
			if (this.tvExMain.MultiSelectedNodes == null || this.tvExMain.MultiSelectedNodes.Count == 0) {
				return;
			}

			// Nodes that are already checked are skipped. Each assignment raises AfterCheck, which
			// recounts and recolours the selection label.
			foreach (TreeNodeEx node in this.tvExMain.MultiSelectedNodes) {
				if (node != null) {
					if (!node.Checked) {
						node.Checked = true;
					}
				}
			}
		}

		/// <summary>
		/// 選択したノードのチェックをはずす
		/// </summary>
		private void MiUncheckSelected_Click(object sender, EventArgs e) {
			if (this.tvExMain.MultiSelectedNodes == null || this.tvExMain.MultiSelectedNodes.Count == 0) {
				return;
			}

			// Mirror of MiCheckSelected_Click; only nodes that are currently checked are changed.
			foreach (TreeNodeEx node in this.tvExMain.MultiSelectedNodes) {
				if (node != null) {
					if (node.Checked) {
						node.Checked = false;
					}
				}
			}
		}

		/// <summary>
		/// Both filter boxes re-filter tvExMain only, using the same selector.
		/// </summary>
		private void TbxInstrumentName_TextChanged(object sender, EventArgs e) {
			this.tvExMain.Filter(this.InstrumentChannelCheckedSelector, false, false);
		}

		private void TbxChannelName_TextChanged(object sender, EventArgs e) {
			this.tvExMain.Filter(this.InstrumentChannelCheckedSelector, false, false);
		}

		#endregion

		#region "データ取込処理"
		/// <summary>
		/// The manager must be created and subscribed before the worker starts, because
		/// Worker_DoWork calls StartInit on it. Controls stay disabled, with Cancel enabled, until
		/// Worker_RunWorkerCompleted re-enables them.
		/// </summary>
		private void FormLoadChannels8000_Load(object sender, EventArgs e) {
			AppGlobalVariable.Manager = new FilterManager(this.viewModel.GennectRootDir, this.IsDirectImport, this.DirectImportPath, this.IsSameFileImport);
			this.SubscribeImportEvent();
			BackgroundWorker worker = new BackgroundWorker();
			worker.DoWork += new DoWorkEventHandler(Worker_DoWork);
			worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(Worker_RunWorkerCompleted);
			// These keys must match the names Worker_DoWork reads from the argument dictionary.
			Dictionary<string, object> args = new Dictionary<string, object>() {
				{ "inDirs", this.viewModel.GennectImportTargets },
				{ "outDir", this.viewModel.GennectRootDir }
			};
			worker.RunWorkerAsync(args);
			this.UpdateControlEnability(false);
			this.btnImport.Invalidate();
		}

		/// <summary>
		/// Builds the per-group dictionary of checked channels and, through the ref argument, the
		/// per-group list of all channels. It stops with a message when nothing is checked, the
		/// limit is exceeded, or any checked channel has no measurement data. Setting DialogResult
		/// to None keeps the form open in each stopping case.
		/// </summary>
		private void BtnImport_Click(object sender, EventArgs e) {
			BackgroundWorker workerNormal = new BackgroundWorker();
			workerNormal.DoWork += new DoWorkEventHandler(this.ImportWorker_DoWork);
			workerNormal.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.ImportWorker_RunWorkerCompleted);
			BackgroundWorker workerDirectAllCh = new BackgroundWorker();
			workerDirectAllCh.DoWork += new DoWorkEventHandler(this.ImportWorkerDirectAllChMetaOnlyMake_DoWork);
			workerDirectAllCh.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.ImportWorkerDirectAllChMetaOnlyMake_RunWorkerCompleted);
			Dictionary<string, List<FileGroupData.ChannelData>> workerArgsDirectAllCh = new Dictionary<string, List<FileGroupData.ChannelData>>();
			Dictionary<string, List<FileGroupData.ChannelData>> workerArgs = this.GetFileGroupSelectedChannelsDictionary(ref workerArgsDirectAllCh);
			// Groups get keys even when none of their channels are checked; for example, two
			// groups with empty lists give Count 2 but Sum 0, which still counts as nothing
			// selected.
			if (workerArgs == null || workerArgs.Count == 0 || workerArgs.Sum(p => p.Value.Count) == 0) {
				MessageBoxEx.Show(this, Resources.TSI_MSG_COMMON_MEASUREMENT_ITEMS_NOT_SELECTED, MessageBoxType.NotifyInfomation, MessageBoxButtons.OK);
				this.DialogResult = DialogResult.None;
				return;
			} else if (this.checkedCount > ImportConstant.MaxChannelCount) {
				MessageBoxEx.Show(this, string.Format(Resources.TSI_MSG_INFO_CHANNEL_OVER, ImportConstant.MaxChannelCount), MessageBoxType.NotifyInfomation, MessageBoxButtons.OK);
				this.DialogResult = DialogResult.None;
				return;
			} else {
				// A single checked channel with MeasurementDataCount 0 in any group blocks the
				// whole import.
				bool isZero = false;
				foreach (KeyValuePair<string, List<FileGroupData.ChannelData>> pair in workerArgs) {
					for (int i = 0, length = pair.Value.Count; i < length; i++) {
						if (pair.Value[i].MeasurementDataCount == 0) {
							isZero = true;
						}
					}
				}
				if (isZero) {
					MessageBoxEx.Show(this, Resources.TSI_MSG_COMMON_MEASUREMENT_ITEMS_CHANNEL_DATA_ZERO, MessageBoxType.NotifyInfomation, MessageBoxButtons.OK);
					this.DialogResult = DialogResult.None;
					return;
				}

				// When IsDirectImport is set, both workers start back to back and run at the same
				// time against the shared manager. The all-channel result reaches
				// DirectImportAllChMeta apart from the main completion.
				if (this.IsDirectImport) {
					workerDirectAllCh.RunWorkerAsync(workerArgsDirectAllCh);
				}

				workerNormal.RunWorkerAsync(workerArgs);
				this.UpdateControlEnability(false);
			}
		}

		/// <summary>
		/// Only signals the manager's cancellation object; a worker then ends through
		/// OperationCanceledException. Nothing happens before a manager exists.
		/// </summary>
		private void BtnCancel_Click(object sender, EventArgs e) {
			if (AppGlobalVariable.Manager == null || AppGlobalVariable.Manager.Cancellation == null) {
				return;
			}

			AppGlobalVariable.Manager.Cancellation.Cancel();
		}

		private void Manager_MessageChanged(object sender, MessageEventArgs args) {
			this.pgWriter.UpdateProgress(args.Message);
		}

		private void Manager_Started(object sender, MessageEventArgs args) {
			this.pgWriter.UpdateProgress(args.Message);
			FilterManager manager = sender as FilterManager;
			if (manager == null) {
				return;
			}

			// An Intermediate progress type switches the bar to a marquee; any other type uses
			// blocks.
			if (manager.State.ProgressType == ImportConstant.ProgressType.Intermediate) {
				this.pgBarToolStrip.Style = ProgressBarStyle.Marquee;
			} else {
				this.pgBarToolStrip.Style = ProgressBarStyle.Blocks;
			}
		}

		private void Manager_ProgressChanged(object sender, ProgressWithIdentifierEventArgs args) {
			this.pgWriter.UpdateProgress(args.Progress.Percent);
		}

		/// <summary>
		/// Cancellation resets the bar to 0 and completion sets it to 100, each along with the
		/// manager's message.
		/// </summary>
		private void Manager_Cancelled(object sender, MessageWithIdentifierEventArgs args) {
			this.pgWriter.UpdateProgress(args.Message, 0);
		}

		private void Manager_Completed(object sender, ProgressMessageWithIdentifierEventArgs args) {
			this.pgWriter.UpdateProgress(args.Message, 100);
		}

		private void Worker_DoWork(object sender, DoWorkEventArgs e) {
			// Runs on a worker thread: the captured UI culture keeps resource strings in the
			// program's language, and the invariant culture fixes number formatting. StartInit
			// fills FileGroupRepository, and the Loaded2 factory converts it into the source items
			// that UpdateTreeView expects. OperationCanceledException becomes a cancelled result;
			// any other exception is rethrown and arrives as e.Error in the completion handler.
			try {
				Thread.CurrentThread.CurrentUICulture = this.uiCulture; //follow the language of the program itself
				Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture; //format numbers with dot for decimal point, and no. decimals added

				Dictionary<string, object> args = e.Argument as Dictionary<string, object>;
				List<string> inDirs = args["inDirs"] as List<string>;
				string outDir = args["outDir"] as string;

				AppGlobalVariable.Manager.StartInit(inDirs, this.IsDirectImport, this.IsSameFileImport);
				ChannelSourceItemFactory factory = ChannelSourceItemFactory.Create(ChannelSourceItemFactory.FactoryName.Loaded2);
				List<SourceItemBase> sourceItems = factory.GetChannelSourceItems(AppGlobalVariable.Manager.FileGroupRepository);
				e.Result = sourceItems;
			} catch (OperationCanceledException) {
				e.Cancel = true;
			} catch (Exception) {
				throw;
			}
		}

		/// <summary>
		/// Every outcome ends with the bar back in block style at 0 and the controls re-enabled. On
		/// success the count is taken from tvExMain and tvExMainSc, and only the label text is set,
		/// not its colour.
		/// </summary>
		private void Worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
			if (e.Cancelled) {
				MessageBoxEx.Show(this, Resources.TSI_MSG_COMMON_OPERATION_CANCELED, MessageBoxType.NotifyInfomation, MessageBoxButtons.OK);
				this.pgWriter.UpdateProgress(Resources.TSI_MSG_COMMON_OPERATION_CANCELED, 0);
			} else if (e.Error != null) {
				MessageBoxEx.Show(this, e.Error.Message, MessageBoxType.NotifyError, MessageBoxButtons.OK);
				this.pgWriter.UpdateProgress(e.Error.Message, 0);
			} else {
				this.pgWriter.UpdateProgress(Resources.TSI_MSG_IMPORT_LOAD_FILE_COMPLETED, 100);
				this.UpdateTreeView(e.Result as List<SourceItemBase>);
				this.checkedCount = this.tvExMain.GetCheckedItemCount();
				this.checkedCount += this.tvExMainSc.GetCheckedItemCount();
				this.lblSelection.Text = string.Format(Resources.TSI_TXT_COMMON_SELECTED_COUNT_1, this.checkedCount, ImportConstant.MaxChannelCount);
			}

			this.pgBarToolStrip.Style = ProgressBarStyle.Blocks;
			this.pgBarToolStrip.Value = 0;

			this.UpdateControlEnability(true);
			this.btnImport.Invalidate();
		}

		private void ImportWorker_DoWork(object sender, DoWorkEventArgs e) {
			// Rewrites every file group's SelectChannelList from the dictionary and empties the
			// groups that are missing from it, so a selection from an earlier attempt does not
			// carry over. StartImport returns the channel metadata, and StartAggregate runs on the
			// same list, which becomes the result.
			try {
				Thread.CurrentThread.CurrentUICulture = this.uiCulture; //follow the language of the program itself
				Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture; //format numbers with dot for decimal point, and no. decimals added

				Dictionary<string, List<FileGroupData.ChannelData>> dict = e.Argument as Dictionary<string, List<FileGroupData.ChannelData>>;
				foreach (FileGroupData item in AppGlobalVariable.Manager.FileGroupRepository) {
					if (dict.ContainsKey(item.FileGroupID)) {
						item.SelectChannelList.Clear();
						item.SelectChannelList.AddRange(dict[item.FileGroupID]);
					} else {
						item.SelectChannelList.Clear();
					}
				}

				var metas = AppGlobalVariable.Manager.StartImport(this.IsDirectImport, this.IsSameFileImport);
				// A null or empty metadata list is reported as cancellation, so the completion
				// handler deletes the output and shows the cancelled message.
				if (metas == null || metas.Count == 0) {
					e.Cancel = true;
					return;
				}

				AppGlobalVariable.Manager.StartAggregate(metas);
				e.Result = metas;
			} catch (OperationCanceledException) {
				e.Cancel = true;
			} catch (Exception) {
				throw;
			}
		}

		/// <summary>
		/// Direct取り込み用に全チャンネルのメタデータを作成して保存する
		/// </summary>
		private void ImportWorkerDirectAllChMetaOnlyMake_DoWork(object sender, DoWorkEventArgs e) {
			// Same shape as ImportWorker_DoWork, but fills DirectAllChannelList, which holds every
			// channel of a group whether checked or not. The metadata is only saved through
			// StartAggregateDirectAllChMetaOnlySave.
			try {
				Thread.CurrentThread.CurrentUICulture = this.uiCulture; //follow the language of the program itself
				Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture; //format numbers with dot for decimal point, and no. decimals added

				Dictionary<string, List<FileGroupData.ChannelData>> dict = e.Argument as Dictionary<string, List<FileGroupData.ChannelData>>;
				foreach (FileGroupData item in AppGlobalVariable.Manager.FileGroupRepository) {
					if (dict.ContainsKey(item.FileGroupID)) {
						item.DirectAllChannelList.Clear();
						item.DirectAllChannelList.AddRange(dict[item.FileGroupID]);
					} else {
						item.DirectAllChannelList.Clear();
					}
				}

				var metas = AppGlobalVariable.Manager.StartImportDirectAllCh(this.IsDirectImport);
				if (metas == null || metas.Count == 0) {
					e.Cancel = true;
					return;
				}

				// Every returned meta is tagged as the same-file channel type before it is saved.
				for (int i = 0; i < metas.Count; i++) {
					metas[i]._Data._Direct._DataChannelType = Constant.ChannelTypeSameFile;
				}

				AppGlobalVariable.Manager.StartAggregateDirectAllChMetaOnlySave(metas);
				e.Result = metas;
			} catch (OperationCanceledException) {
				e.Cancel = true;
			} catch (Exception) {
				throw;
			}
		}

		private void ImportWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
			// Cancel and error delete the output root and re-enable the controls so the user can
			// try again. On success the preview radio choice decides whether FormSelectChannels is
			// shown or the form closes at once.
			if (e.Cancelled) {
				this.DeleteDir(AppGlobalVariable.Manager.TimeSeriesDataRootDir);
				MessageBoxEx.Show(this, Resources.TSI_MSG_COMMON_OPERATION_CANCELED, MessageBoxType.NotifyInfomation, MessageBoxButtons.OK);

				this.pgWriter.UpdateProgress(Resources.TSI_MSG_COMMON_OPERATION_CANCELED, 0);
				this.UpdateControlEnability(true);
			} else if (e.Error != null) {
				this.DeleteDir(AppGlobalVariable.Manager.TimeSeriesDataRootDir);
				MessageBoxEx.Show(this, e.Error.Message, MessageBoxType.NotifyError, MessageBoxButtons.OK);
				this.pgWriter.UpdateProgress(e.Error.Message, 0);
				this.UpdateControlEnability(true);
			} else {
				MessageBoxEx.Show(this, Resources.TSI_MSG_IMPORT_COMPLETED, MessageBoxType.NotifyInfomation, MessageBoxButtons.OK);
				this.pgWriter.UpdateProgress(Resources.TSI_MSG_IMPORT_COMPLETED, 100);
				this.UpdateControlEnability(true);
				// 波形プレビューかどうかで分岐
				if (this.rbtnPreviewYes.Checked) {
					// The form is hidden while the modal preview runs, and the preview shares the
					// same view model.
					this.Hide();
					FormSelectChannels frmSpec = new FormSelectChannels(this.viewModel);
					frmSpec.StartPosition = FormStartPosition.CenterParent;
					DialogResult dr = frmSpec.ShowDialog(this);
					// Cancelling the preview discards the imported output and shows this form
					// again for another selection.
					if (dr == DialogResult.Cancel) {
						this.DeleteDir(AppGlobalVariable.Manager.TimeSeriesDataRootDir);
						this.Show();
						return;
					} else if (dr == DialogResult.OK) {
						this.DialogResult = DialogResult.OK;
						this.TimeSeriesDataDir = AppGlobalVariable.Manager.TimeSeriesDataRootDir;
						// The header name is the last path segment of the output root; for
						// example, a root ending in rec01 gives rec01.
						this.ImportedCommonHeader = CommonModelUtility.GetCommonHeader(Path.GetFileName(this.TimeSeriesDataDir), "TimeSeries", e.Result as List<ChannelMeta>);
						this.Close();
						return;
					}
				} else if (this.rbtnPreviewNo.Checked) {
					this.DialogResult = DialogResult.OK;
					this.TimeSeriesDataDir = AppGlobalVariable.Manager.TimeSeriesDataRootDir;
					this.ImportedCommonHeader = CommonModelUtility.GetCommonHeader(Path.GetFileName(this.TimeSeriesDataDir), "TimeSeries", e.Result as List<ChannelMeta>);
					this.Close();
					return;
				}
			}
		}

		private void ImportWorkerDirectAllChMetaOnlyMake_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
			// Null marks a cancelled or failed metadata run. The constructor sets an empty list,
			// so an empty list means this worker has not completed.
			this.DirectImportAllChMeta = (e.Cancelled || e.Error != null) ? null : e.Result as List<ChannelMeta>;
		}

		private void UpdateControlEnability(bool isEnabled) {
			// Cancel is enabled exactly when the other controls are disabled. Among the trees only
			// tvExMain is toggled; the other three stay enabled.
			this.tvExMain.Enabled = isEnabled;
			this.propMain.Enabled = isEnabled;
			this.btnImport.Enabled = isEnabled;
			this.gbxPreviewOption.Enabled = isEnabled;
			this.btnCancel.Enabled = !isEnabled;
		}

		/// <summary>
		/// TreeView再構築
		/// </summary>
		private void UpdateTreeView(List<SourceItemBase> sourceItems) {
			// Expects the list to be indexed by OriginalRepositoryIndex. One shared image list is
			// assigned to every tree that gets loaded. The same one-item list is cleared and
			// refilled for each tree in turn.
			ImageList imageList = ImportImageList.GetTreeImageList();
			List<SourceItemBase> listSourceItemBase = new List<SourceItemBase>();
			bool existsPri = false;
			bool existsSec = false;

			// タイムシリーズ波形のヘッダデータがあり、プライマリ(メイン)CHを保持している場合
			if ((sourceItems[(int)ImportConstant.OriginalRepositoryIndex.FIRST_DECIMATION].SubItems.Count != 0) && (sourceItems[(int)ImportConstant.OriginalRepositoryIndex.FIRST_DECIMATION].SubItems[0].SubItems.Count != 0) && (sourceItems[(int)ImportConstant.OriginalRepositoryIndex.FIRST_DECIMATION].SubItems[0].SubItems[0].SubItems.Count != 0)) {
				// Reached only when the repository has a first child, that child has a first
				// child, and that one has children in turn; otherwise its tree stays empty.
				listSourceItemBase.Clear();
				listSourceItemBase.Add(sourceItems[(int)ImportConstant.OriginalRepositoryIndex.FIRST_DECIMATION]);
				this.tvExMain.ImageList = imageList;
				this.tvExMain.LoadSourceItems(listSourceItemBase, false);
				existsPri = true;
			}
			if (!existsPri) {
				// Page 1 is the only page left by InitializeControl, so removing it leaves only
				// the pages added below.
				this.tabChannelSelect.TabPages.Remove(this.tabPage1);
			}

			// タイムシリーズ波形のヘッダデータがあり、その中に、セカンダリ(サブ)CHを保持している場合
			if ((sourceItems[(int)ImportConstant.OriginalRepositoryIndex.SECOND_DECIMATION].SubItems.Count != 0) && (sourceItems[(int)ImportConstant.OriginalRepositoryIndex.SECOND_DECIMATION].SubItems[0].SubItems.Count != 0) && (sourceItems[(int)ImportConstant.OriginalRepositoryIndex.SECOND_DECIMATION].SubItems[0].SubItems[0].SubItems.Count != 0)) {
				this.tabChannelSelect.TabPages.Add(this.tabPage2);
				listSourceItemBase.Clear();
				listSourceItemBase.Add(sourceItems[(int)ImportConstant.OriginalRepositoryIndex.SECOND_DECIMATION]);
				this.tvExSub.ImageList = imageList;
				this.tvExSub.LoadSourceItems(listSourceItemBase, false);
			}

			// スケールリンググループがあり、その中に、プライマリ(メイン)CHを保持している場合
			if ((sourceItems[(int)ImportConstant.OriginalRepositoryIndex.FIRST_SCALING].SubItems.Count != 0) && (sourceItems[(int)ImportConstant.OriginalRepositoryIndex.FIRST_SCALING].SubItems[0].SubItems.Count != 0) && (sourceItems[(int)ImportConstant.OriginalRepositoryIndex.FIRST_SCALING].SubItems[0].SubItems[0].SubItems.Count != 0)) {
				// Either scaling repository existing sets existsSec, which adds the Pri and Sec
				// suffixes to the tab captions.
				existsSec = true;
				this.tabChannelSelect.TabPages.Add(this.tabPage3);
				listSourceItemBase.Clear();
				listSourceItemBase.Add(sourceItems[(int)ImportConstant.OriginalRepositoryIndex.FIRST_SCALING]);
				this.tvExMainSc.ImageList = imageList;
				this.tvExMainSc.LoadSourceItems(listSourceItemBase, false);
			}

			// スケールリンググループがあり、その中に、セカンダリ(サブ)CHを保持している場合
			if ((sourceItems[(int)ImportConstant.OriginalRepositoryIndex.SECOND_SCALING].SubItems.Count != 0) && (sourceItems[(int)ImportConstant.OriginalRepositoryIndex.SECOND_SCALING].SubItems[0].SubItems.Count != 0) && (sourceItems[(int)ImportConstant.OriginalRepositoryIndex.SECOND_SCALING].SubItems[0].SubItems[0].SubItems.Count != 0)) {
				existsSec = true;
				this.tabChannelSelect.TabPages.Add(this.tabPage4);
				listSourceItemBase.Clear();
				listSourceItemBase.Add(sourceItems[(int)ImportConstant.OriginalRepositoryIndex.SECOND_SCALING]);
				this.tvExSubSc.ImageList = imageList;
				this.tvExSubSc.LoadSourceItems(listSourceItemBase, false);
			}

			if (existsSec) {
				// The suffixes are appended to all four pages, including pages that are not in the
				// tab control.
				this.tabPage1.Text += "(Pri)";
				this.tabPage2.Text += "(Pri)";
				this.tabPage3.Text += "(Sec)";
				this.tabPage4.Text += "(Sec)";
			}
		}

		private Dictionary<string, List<FileGroupData.ChannelData>> GetFileGroupSelectedChannelsDictionary(ref Dictionary<string, List<FileGroupData.ChannelData>> workerArgsDirectAllCh) {
			// Returns checked channels keyed by FileGroupID across all four trees, and fills the
			// ref dictionary with every channel per group in direct mode. Each tree's root nodes
			// are skipped, and the walk starts at their children.
			Dictionary<string, List<FileGroupData.ChannelData>> dict = new Dictionary<string, List<FileGroupData.ChannelData>>();
			bool isExists1 = true;
			bool isExists2 = true;
			bool isExists3 = true;
			bool isExists4 = true;

			if ((this.tvExMain == null) || (this.tvExMain.Nodes == null) || (this.tvExMain.Nodes.Count == 0)) {
				isExists1 = false;
			}

			if ((this.tvExSub == null) || (this.tvExSub.Nodes == null) || (this.tvExSub.Nodes.Count == 0)) {
				isExists2 = false;
			}

			if ((this.tvExMainSc == null) || (this.tvExMainSc.Nodes == null) || (this.tvExMainSc.Nodes.Count == 0)) {
				isExists3 = false;
			}

			if ((this.tvExSubSc == null) || (this.tvExSubSc.Nodes == null) || (this.tvExSubSc.Nodes.Count == 0)) {
				isExists4 = false;
			}

			// With every tree empty, an empty dictionary is returned, which BtnImport_Click
			// reports as nothing selected.
			if (!isExists1 && !isExists2 && !isExists3 && !isExists4) {
				return dict;
			}

			if (isExists1) {
				foreach (TreeNodeEx node in this.tvExMain.Nodes) {
					if (node != null) {
						if ((node.Nodes != null) && (node.Nodes.Count != 0)) {
							this.GetFileGroupSelectedChannelsDictionary(node.Nodes, dict, ref workerArgsDirectAllCh);
						}
					}
				}
			}

			if (isExists2) {
				foreach (TreeNodeEx node in this.tvExSub.Nodes) {
					if (node != null) {
						if ((node.Nodes != null) && (node.Nodes.Count != 0)) {
							this.GetFileGroupSelectedChannelsDictionary(node.Nodes, dict, ref workerArgsDirectAllCh);
						}
					}
				}
			}

			if (isExists3) {
				foreach (TreeNodeEx node in this.tvExMainSc.Nodes) {
					if (node != null) {
						if ((node.Nodes != null) && (node.Nodes.Count != 0)) {
							this.GetFileGroupSelectedChannelsDictionary(node.Nodes, dict, ref workerArgsDirectAllCh);
						}
					}
				}
			}

			if (isExists4) {
				foreach (TreeNodeEx node in this.tvExSubSc.Nodes) {
					if (node != null) {
						if ((node.Nodes != null) && (node.Nodes.Count != 0)) {
							this.GetFileGroupSelectedChannelsDictionary(node.Nodes, dict, ref workerArgsDirectAllCh);
						}
					}
				}
			}

			return dict;
		}

		private void GetFileGroupSelectedChannelsDictionary(TreeNodeCollectionEx nodes, Dictionary<string, List<FileGroupData.ChannelData>> dict, ref Dictionary<string, List<FileGroupData.ChannelData>> workerArgsDirectAllCh) {
			// Depends on tree order: a FileGroupData node adds its key to both dictionaries before
			// its channel nodes are visited. Each channel goes to the group found by
			// LastOrDefault, which is the most recently added key because entries are only ever
			// added. Example: group A with CH1 checked and CH2, then group B with CH3 checked,
			// gives A: CH1 and B: CH3.
			foreach (TreeNodeEx childNode in nodes) {
				if (childNode != null) {
					SourceItemBase source = childNode.Tag as SourceItemBase;
					if (source != null) {
						object obj = source.SourceObject;
						if (obj is FileGroupData) {
							FileGroupData fileGroupData = obj as FileGroupData;
							if (!dict.ContainsKey(fileGroupData.FileGroupID)) {
								dict[fileGroupData.FileGroupID] = new List<FileGroupData.ChannelData>();
							}

							if (!workerArgsDirectAllCh.ContainsKey(fileGroupData.FileGroupID)) {
								workerArgsDirectAllCh[fileGroupData.FileGroupID] = new List<FileGroupData.ChannelData>();
							}
						} else if (obj is FileGroupData.ChannelData) {
							if (childNode.Checked) {
								FileGroupData.ChannelData channelData = obj as FileGroupData.ChannelData;
								KeyValuePair<string, List<FileGroupData.ChannelData>> pair = dict.LastOrDefault();
								// A default KeyValuePair appears only when no group has been seen
								// yet. The continue then skips this node, including the recursion
								// into its children below.
								if (pair.Equals(default(KeyValuePair<string, List<FileGroupData.ChannelData>>))) {
									continue;
								}
								if (channelData != null) {
									dict[pair.Key].Add(channelData);
								}
							}

							// In direct mode, every channel, checked or not, goes to the same
							// group in workerArgsDirectAllCh. That key is present because both
							// dictionaries receive each group key together.
							if (this.IsDirectImport) {
								FileGroupData.ChannelData channelData = obj as FileGroupData.ChannelData;
								KeyValuePair<string, List<FileGroupData.ChannelData>> pair = dict.LastOrDefault();
								if (pair.Equals(default(KeyValuePair<string, List<FileGroupData.ChannelData>>))) {
									continue;
								}

								if (channelData != null) {
									workerArgsDirectAllCh[pair.Key].Add(channelData);
								}
							}
						}

						// Recurses into the children of every tagged node, whatever its source
						// type.
						if ((childNode.Nodes != null) && (childNode.Nodes.Count != 0)) {
							this.GetFileGroupSelectedChannelsDictionary(childNode.Nodes, dict, ref workerArgsDirectAllCh);
						}
					}
				}
			}
		}

		private bool DeleteDir(string dir) {
			// Returns false for an empty path or a missing directory.
			bool ret = false;
			if (string.IsNullOrEmpty(dir)) {
				return ret;
			}

			if (!Directory.Exists(dir)) {
				return ret;
			}

			string dataDir = dir;

			// With exactly one BIN file, only the generated files and folders are deleted, and the
			// BIN file and the folder stay. With zero or several BIN files, the whole folder is
			// removed. File.Delete does not throw for a missing file; Directory.Delete does, so
			// the two folder deletions are wrapped, and a failure in the first skips the second.
			if (Directory.GetFiles(dataDir, "*.BIN").Length == 1) {
				File.Delete(Path.Combine(dataDir, Common.Constant.ChannelMetaFileName));
				try {
					Directory.Delete(Path.Combine(dataDir, Common.Constant.ChannelDataRootFolderName), true);
					Directory.Delete(Path.Combine(dataDir, Common.Constant.ArbEventsFolderName), true);
				} catch {
				}
				File.Delete(Path.Combine(dataDir, Common.Constant.ChannelDataFileName));
				File.Delete(Path.Combine(dataDir, Common.Constant.ChannelsSummaryFileName));
				File.Delete(Path.Combine(dataDir, Common.Constant.LayoutMetaFileName));
				File.Delete(Path.Combine(dataDir, Common.Constant.ProductIoManagerFileName));
				File.Delete(Path.Combine(dataDir, "channels_all_data.crf"));
				File.Delete(Path.Combine(dataDir, "channels_all_aggregate_1.crf"));
				File.Delete(Path.Combine(dataDir, "channels_all_aggregate_2.crf"));
				File.Delete(Path.Combine(dataDir, "channels_all_aggregate_3.crf"));
				File.Delete(Path.Combine(dataDir, "channels_all_aggregate_4.crf"));
				File.Delete(Path.Combine(dataDir, "channels_all_aggregate_5.crf"));
				File.Delete(Path.Combine(dataDir, "channels_all_aggregate_6.crf"));
				File.Delete(Path.Combine(dataDir, "channels_all_aggregate_7.crf"));
				File.Delete(Path.Combine(dataDir, "channnels_wire.dat"));
				ret = true;
			} else {
				// Recursive deletion runs off the UI thread. The continuation is scheduled on the
				// UI context captured here, so MessageBoxEx can show any error with this form as
				// owner.
				Task t = Task.Factory.StartNew(() => {
					Directory.Delete(dir, true);
				}).ContinueWith(t1 => {
					if (t1.Exception != null) {
						ret = false;
						MessageBoxEx.Show(this, t1.Exception.Message, MessageBoxType.NotifyError, MessageBoxButtons.OK);
					}

					ret = true;
				}, TaskScheduler.FromCurrentSynchronizationContext());
			}
			return ret;
		}
		#endregion
	}
}
