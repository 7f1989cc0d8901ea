/*
 * Bottom button panel of the LAN instrument layout editor. Start and Close ask the map editor
 * controller to close its view with codes 1 and 2, and Replacement swaps instruments.
 * SetOldLanRepository must run first: it snapshots the ready LAN instruments, the selected
 * channels and each module's member settings keyed "model#serial". On Replacement,
 * SetReplaceLanRepository compares the checked ready instruments with that snapshot and keeps new
 * ones whose model name matches one that vanished. It then starts a channel scan and blocks on a
 * semaphore that the StartupCompleted handler releases. The replacement command runs with these
 * collections, and its callback UpdateSelectChannel rewrites selections, settings files and
 * combine tables before closing the view.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.Properties;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;
using MonitoringLibrary.XSetting;
using PluginContract.Helper;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Linq;

namespace MonitoringLibrary.XViews {
	/// <summary>
	/// 起動ボタンや取消ボタンなどから構成される共通パネル
	/// </summary>
	[Docking(DockingBehavior.Ask)]
	public partial class UcLanBottomPanel : UserControl {
		//IF変数
		//Modelオブジェクト
		private MonitoringChannelRepository mRepositoryModel = new MonitoringChannelRepository();
		//Controllerオブジェクト
		private MainViewController mController;
		private MapEditorBaseController mMapEditorController;
		//機能一覧で選択したものを保存
		private FunctionalityType mFunctionType;

		//起動時の計測器のLAN情報
		private List<LanInterface> mOldLanRepository = null;
		//今使っている計測器のLAN情報
		private List<LanInterface> mNewLanRepository = null;
		/// <summary>
		/// New instruments handed to the replacement command; replaced by a fresh copy on each
		/// successful check.
		/// </summary>
		private List<LanInterface> mReplaceLanRepository = new List<LanInterface>();
		/// <summary>
		/// Snapshot instruments that no longer have a current instrument with the same
		/// InstrumentId; passed on as "OldLanRepository".
		/// </summary>
		private List<LanInterface> mPrevLanRepository = null;

		/// <summary>
		/// Control whose tooltip the mouse-move handler is showing, or null when none is shown.
		/// </summary>
		private Control currentTooltip;
		/// <summary>
		/// Tooltip texts taken from the designer before RemoveAll, so they are shown only by hand,
		/// over disabled buttons.
		/// </summary>
		private Dictionary<Control, string> toolTipItem = new Dictionary<Control, string>();

		//起動時の計測器の現在のチャンネル情報
		private Dictionary<string, List<ChannelInfo>> mSelectedChannels = null;

		//起動時の計測器の現在のチャンネル設定情報
		private Dictionary<string, object> m_MeasMemberSettings = new Dictionary<string, object>();

		/// <summary>
		/// Recreated for each scan with count 0 and maximum 1, so a waiter blocks until one
		/// release.
		/// </summary>
		private Semaphore mChannelSemaphore = null;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="controller">MainViewController</param>
		/// <param name="mapEditorController">MapEditorBaseController</param>
		/// <param name="functionType">FunctionalityType</param>
		public UcLanBottomPanel(MainViewController controller, MapEditorBaseController mapEditorController, FunctionalityType functionType) {
			// Must come before InitializeControl, which reads the designer-created buttons and
			// tooltip.
			InitializeComponent();
			this.mController = controller;
			this.mMapEditorController = mapEditorController;
			this.mFunctionType = functionType;
			this.InitializeControl();
			this.SubscribeControlEvent();
		}

		/// <summary>
		/// ボタンの使用状態を切り替える
		/// </summary>
		/// <param name="isEnabled">使用フラグ</param>
		public void UpdateEnability(bool isEnabled) {
			// Close is left out, so the view can always be closed.
			btnStart.Enabled = isEnabled;
			btnReplacement.Enabled = isEnabled;
		}

		/// <summary>
		/// 起動時の計測器情報（現在のLAN情報、接続情報）を保存する
		/// </summary>
		public void SetOldLanRepository() {
			// Only instruments with Ready set become part of the startup snapshot.
			this.mOldLanRepository = this.mMapEditorController.RepositoryView.LanRepository
				.Where(lan => lan.Ready)
				.ToList();

			// Each list is copied, so later edits to the controller's lists do not change this
			// snapshot; the ChannelInfo items themselves are shared.
			this.mSelectedChannels = new Dictionary<string, List<ChannelInfo>>();
			foreach(var item in this.mController.RTMainController.SelectedChannels) {
				this.mSelectedChannels[item.Key] = new List<ChannelInfo>(item.Value);
			}

			// The same record and lowPower variables are passed by ref for every module; only the
			// settings array is stored.
			Brilavel.SmartSite.MainObject.H2300.ClassRecord record = null;
			Brilavel.SmartSite.MainObject.Module230x.ClassLowPower lowPower = null;
			foreach(var lan in this.mOldLanRepository) {
				int comId, measId;
				this.mController.RTMainController.GENNECTXSSU_Combine.GetComModID(lan.Instrument, lan.Serial, out comId, out measId);
				Brilavel.SmartSite.MainObject.ClassMeasModule mm = SSUSetting.SystemManager.GetMeasModule(comId, measId);
				if(mm != null) {
					Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting[] settings = null;
					mm.GetSettings(ref record, ref lowPower, ref settings);
					// Key format matches UpdateSelectChannel, e.g. Instrument "M1" and Serial "S1"
					// give "M1#S1".
					this.m_MeasMemberSettings[string.Format("{0}#{1}", lan.Instrument, lan.Serial)] = settings;
				}
			}
		}

		/// <summary>
		/// 置換時の情報（LAN情報）を保存する
		/// </summary>
		private bool SetReplaceLanRepository() {
			// Returns true only when at least one new instrument of a replaceable model is found
			// and the channel scan has been started.
			bool ret = false;
			var curRepository = this.mMapEditorController.RepositoryView.LanRepository
				.Where(lan => lan.Ready && lan.IsChecked).ToList();
			this.mReplaceLanRepository.Clear();
			var repo = this.mOldLanRepository
				.Where(lan => lan.Ready && lan.IsChecked).ToList();
			// With an empty snapshot it returns false without any message.
			if(this.mOldLanRepository.Count == 0) {
				return ret;
			}
			// Walks backwards so RemoveAt(i) never shifts items not yet visited. Pairs sharing an
			// InstrumentId are removed from both lists, e.g. snapshot {A,B} and current {A,C}
			// leave repo {B} and current {C}.
			for(int i = curRepository.Count - 1; i >= 0; i--) {
				int pos = repo.FindIndex(x => x.InstrumentId == curRepository[i].InstrumentId);
				if(pos >= 0) {
					repo.RemoveAt(pos);
					curRepository.RemoveAt(i);
				}
			}
			// No new instrument is left, so nothing needs replacing.
			if(curRepository.Count == 0) {
				//変更なし
				MessageHelper.ShowMsgInformationEx_Ok(Resources.Msg_Warn_No_Replace_Changed, this == null ? null : this.mMapEditorController?.GetUcLanList());
				return ret;
			}
			this.mNewLanRepository = new List<LanInterface>();
			// A new instrument qualifies if any remaining old one has the same model name; repo is
			// not reduced, so several new instruments may match one old one.
			for(int i = 0; i < curRepository.Count; i++) {
				var modelName = CommonFunc.GetModelName(curRepository[i].Instrument);
				var pos = repo.FindIndex(x => CommonFunc.GetModelName(x.Instrument) == modelName);
				if(pos >= 0) {
					curRepository[i].IsReplaceLAN = true;
					this.mNewLanRepository.Add(curRepository[i]);
				}
			}
			if(this.mNewLanRepository.Count == 0) {
				//同じ型式なしメッセージ
				MessageHelper.ShowMsgInformationEx_Ok(Resources.Msg_Warn_No_Replace_Changed, this == null ? null : this.mMapEditorController?.GetUcLanList());
				return ret;
			}
			this.mPrevLanRepository = new List<LanInterface>(repo);
			this.mReplaceLanRepository = new List<LanInterface>(this.mNewLanRepository);

			// Every ready instrument is described for the scan, not only the new ones.
			var lanes = new List<Dictionary<string,object>>();
			foreach(var lan in this.mMapEditorController.RepositoryView.LanRepository.Where(x => x.Ready).ToList()) {
				lanes.Add(new Dictionary<string,object> {
					{ "company",			lan.Vendor },
					{ "model",				lan.Instrument },
					{ "serial",				lan.Serial },
					{ "version",			lan.Version },
					{ "connection", 		new BRILAVEL.GENNECT.Communication.ConnectionLan(lan.Ip, lan.Port, lan.Uuid, lan.Mac, lan.Instrument, false) },
					{ "commonConfiguration",
						new Dictionary<string,object> {
							{"ReadyState",		lan.ReadyState }
					}}
				});
			}
			// WaitOne returns when MRepositoryModel_StartupCompleted releases the semaphore or
			// after 10000 ms, whichever comes first.
			this.mChannelSemaphore = new Semaphore(0, 1);
			this.mRepositoryModel.Startup(lanes, 1500, 1500);
			this.mChannelSemaphore.WaitOne(10000);
			ret = true;
			return ret;
		}

		private void InitializeControl() {
			this.Dock = DockStyle.Fill;
			this.btnStart.Visible = true;
			// The text is saved before RemoveAll clears it, so PnlBottom_MouseMove can still show
			// it.
			this.toolTipItem[this.btnReplacement] = this.toolTip.GetToolTip(this.btnReplacement);
			this.toolTip.RemoveAll();
		}

		private void SubscribeControlEvent() {
			this.btnStart.Click				+= new EventHandler(this.BtnStart_Click);
			this.btnClose.Click				+= new EventHandler(this.BtnClose_Click);
			this.btnReplacement.Click		+= new EventHandler(this.BtnReplacement_Click);
			// Disabled buttons raise no mouse events, so hovering is tracked on the parent panel.
			this.pnlBottom.MouseMove		+= new MouseEventHandler(this.PnlBottom_MouseMove);
			this.mRepositoryModel.StartupCompleted += new MonitoringChannelRepository.StartupCompletedEventHandler(MRepositoryModel_StartupCompleted);
		}

		/// <summary>
		/// 置換情報からLANインスタンスを複製する
		/// </summary>
		/// <param name="lanInterface">lanInterface</param>
		/// <returns>cloneLan</returns>
		private LanInterface LanInterfaceClone(LanInterface lanInterface) {
			// Deep copy by a JSON round trip in UTF-8; any failure yields null.
			try {
				var serializer = BRILAVEL.GENNECT.Communication.CommonUtil.JsonSerialize<LanInterface>(lanInterface, System.Text.Encoding.UTF8);
				var cloneLan = BRILAVEL.GENNECT.Communication.CommonUtil.JsonDeserialize<LanInterface>(serializer, System.Text.Encoding.UTF8);
				return cloneLan;
			} catch {
				return null;
			}
		}

		/// <summary>
		/// 計測器レイアウト編集ビューを閉じます
		/// </summary>
		/// <param name="sender">sender</param>
		/// <param name="e">EventArgs</param>
		private void BtnClose_Click(object sender, EventArgs e) {
			// Does nothing when there is no controller or its view is gone.
			if(this.mMapEditorController == null || !this.mMapEditorController.IsViewExsist()) {
				return;
			}
			// Code 2 here versus code 1 in BtnStart_Click tells the controller which button closed
			// the view.
			this.mMapEditorController.CloseView(2);
		}

		/// <summary>
		/// 計測器レイアウト編集ビューを閉じます
		/// </summary>
		/// <param name="sender">sender</param>
		/// <param name="e">EventArgs</param>
		private void BtnStart_Click(object sender, EventArgs e) {
			if(this.mMapEditorController == null || !this.mMapEditorController.IsViewExsist()) {
				return;
			}
			this.mMapEditorController.CloseView(1);
		}

		/// <summary>
		/// LAN置換ビューを表示する
		/// </summary>
		/// <param name="sender">sender</param>
		/// <param name="e">EventArgs</param>
		private void BtnReplacement_Click(object sender, EventArgs e) {
			// 起動後LAN接続および置換許可
			if(!this.SetReplaceLanRepository()) {
				// The checks either showed a message or found an empty snapshot; the command is
				// not run.
				return;
			}

			// "AllChannels" holds the channel repository filled by the scan that
			// SetReplaceLanRepository waited for.
			var parameter = new Dictionary<string, object> {
				{ "controller", this.mController },
				{ "MapEditorBaseController", this.mMapEditorController },
				{ "OldLanRepository", this.mPrevLanRepository },
				{ "NewLanRepository", this.mReplaceLanRepository },
				{ "SelectedChannels", this.mSelectedChannels },
				{ "MeasMemberSettings", this.m_MeasMemberSettings },
				{ "AllChannels", this.mRepositoryModel.Repository }
			};

			// The command calls this back with the chosen mappings; UpdateSelectChannel expects
			// the keys "SelectModelRepository" and "SelectChannelRepository".
			Action<object> doff = (o) => {
				this.UpdateSelectChannel(o as Dictionary<string, object>);
			};

			// Clears leftover .tmp files from an earlier replacement before a new one starts.
			DeleteReplaceFiles();
			this.mController.Execute(this.mController.CommandMapReplacement, parameter, doff);
		}

		private void PnlBottom_MouseMove(object sender, MouseEventArgs e) {
			Control target = this.pnlBottom.GetChildAtPoint(e.Location);
			if(target != null) {
				// Shows the tooltip only for a disabled button that has saved text, and only once
				// while the pointer stays on it, centred on the button.
				if(!target.Enabled && this.currentTooltip == null && this.toolTipItem.ContainsKey(target)) {
					this.toolTip.Show(this.toolTipItem[target], target, target.Width / 2, target.Height / 2);
					this.currentTooltip = target;
				}
			} else {
				// Pointer is over empty panel space, so any shown tooltip is hidden and tracking
				// resets.
				if(this.currentTooltip != null) {
					this.toolTip.Hide(this.currentTooltip);
				}
				this.currentTooltip = null;
			}
		}

		private void MRepositoryModel_StartupCompleted(object sender) {
			this.mChannelSemaphore.Release();
		}

		/// <summary>
		/// replace maps an old "model#serial" to a new one, e.g. "M1#S1" to "M1#S2".
		/// </summary>
		private void UpdateSelectChannel(Dictionary<string, object> parameter) {
			var replace = parameter["SelectModelRepository"] as Dictionary<string, string>;
			var channel = parameter["SelectChannelRepository"] as Dictionary<string, List<ChannelInfo>>;
			foreach(var item in replace) {

				// Moves the selected channels from the old key to the new key's list from the
				// dialog.
				this.mController.RTMainController.SelectedChannels.Remove(item.Key);
				this.mController.RTMainController.SelectedChannels[item.Value] = channel[item.Value];

				// Swaps the instrument in the startup snapshot, so a later replacement compares
				// against the new set.
				var pos = this.mOldLanRepository.FindIndex(x => x.Instrument + "#" + x.Serial == item.Key);
				if(pos >= 0) {
					this.mOldLanRepository.RemoveAt(pos);
					pos = this.mNewLanRepository.FindIndex(x => x.Instrument + "#" + x.Serial == item.Value);
					if(pos >= 0) {
						this.mOldLanRepository.Add(this.mNewLanRepository[pos]);
					}
				}
			}
			// Refreshes the channel snapshot from the updated controller selections.
			this.mSelectedChannels.Clear();
			foreach(var item in this.mController.RTMainController.SelectedChannels) {
				this.mSelectedChannels[item.Key] = new List<ChannelInfo>(item.Value);
			}

			var comModules = SSUSetting.SystemManager.GetModuleManager.GetAllComModule();
			var path = Path.GetTempPath();
			var id = Process.GetCurrentProcess().Id;
			// Temp folder named after the process id, shared with DeleteReplaceFiles; it is
			// emptied if it already exists.
			var dir = Path.Combine(path, id.ToString());
			if(!Directory.Exists(dir)) {
				Directory.CreateDirectory(dir);
			} else {
				DeleteReplaceFiles();
			}
			foreach(var com in comModules) {
				foreach(var mm in com.GetAllMeasModule()) {
					if(replace.ContainsKey(mm.GetStringID())) {
						var oldModelInfo = mm.GetStringID().Split('#');
						this.mController.RTMainController.GENNECTXSSU_Combine.GetComModID(oldModelInfo[0], oldModelInfo[1], out int comId, out int measId);
						var newModel = replace[mm.GetStringID()];
						// A comment equal to the module's own id is rewritten to the new id; any
						// other comment is kept.
						bool isComment = mm.ModuleComment == mm.GetStringID();
						var file = SSUSetting.SystemManager.GetModuleManager.GetSettingFileName(mm);
						// The copy of the settings file is named after the new id plus ".tmp".
						var tmp = Path.Combine(dir, replace[mm.GetStringID()] + ".tmp");
						File.Copy(file, tmp);
						if(isComment) {
							var rep = new Dictionary<string, string> { { "Comment", newModel } };
							ReplaceXML(tmp, rep);
						}
						// SSU-GENNECTX間連携テーブルを更新
						var mct = this.mController.RTMainController.GENNECTXSSU_Combine.GetMeasurementCombineTable(oldModelInfo[0], oldModelInfo[1]);
						// The combine table found under the old model and serial is renamed to the
						// new one and gets the new string's hash code.
						oldModelInfo = newModel.Split('#');
						mct.Model = oldModelInfo[0];
						mct.Serial = oldModelInfo[1];
						mct.ModelSerialHashCode = newModel.GetHashCode();
						// Stops at the first matching module in each communication module.
						break;
					}
				}
			}
			DashboardLoggingUserSetting.GetInstance().Save();
			var editor = this.mMapEditorController as MapEditorFunctionController;
			// This renaming pass runs after the copy loop, so the settings files were looked up
			// while the modules still had their old names.
			foreach(var com in comModules) {
				foreach(var mm in com.GetAllMeasModule()) {
					if(replace.ContainsKey(mm.GetStringID())) {
						var model = replace[mm.GetStringID()].Split('#');
						Brilavel.SmartSite.MainObject.ModuleHelper.SetModelName(mm, model[0]);
						Brilavel.SmartSite.MainObject.ModuleHelper.SetSerialName(mm, model[1]);
						break;
					}
				}
			}
			editor.IsReplace = true;
			// Replacement is disabled after one completed swap.
			this.btnReplacement.Enabled = false;
			try {
				// Alarm log XML files are deleted; any error stops the deletion silently.
				var files = Directory.GetFiles(SSUSetting.SystemManager.GetAlarmLogPath(false), "*.xml");
				foreach(var file in files) {
					File.Delete(file);
				}
			} catch {
			}

			if(this.mMapEditorController == null || !this.mMapEditorController.IsViewExsist()) {
				return;
			}
			// Closes with the same code as the Start button.
			this.mMapEditorController.CloseView(1);
		}

		/// <summary>
		/// 入れ替え対象記録計のtmpファイルを記録計への転送前に修正
		/// </summary>
		/// <param name="fileName">fileName</param>
		/// <param name="rep">rep</param>
		private void ReplaceXML(string fileName, Dictionary<string, string> rep) {
			// Only the first descendant with each name is changed, and the file is saved only if
			// something changed; any error leaves the copied file as it was.
			try {
				bool isChange = false;
				XElement xmlDoc = XElement.Load(fileName);
				foreach(var item in rep) {
					var xmlElement = xmlDoc.Descendants(item.Key ?? "");
					if(xmlElement.Count() != 0) {
						xmlElement.First().Value = item.Value;
						isChange = true;
					}
				}
				if(isChange) {
					xmlDoc.Save(fileName);
				}
			} catch {
			}
		}

		/// <summary>
		/// Deletes only top-level files in the per-process temp folder; the first failure ends the
		/// loop silently.
		/// </summary>
		private void DeleteReplaceFiles() {
			var path = Path.GetTempPath();
			var id = Process.GetCurrentProcess().Id;
			var dir = Path.Combine(path, id.ToString());
			if(Directory.Exists(dir)) {
				try {
					DirectoryInfo di = new DirectoryInfo(dir);
					foreach(FileInfo file in di.GetFiles()) {
						file.Delete();
					}
				} catch {
				}
			}
		}
	}
}
