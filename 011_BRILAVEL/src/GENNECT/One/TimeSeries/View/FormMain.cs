/*
 * Hosts the main viewer window, a dock panel holding three sub-forms: the channel tree docked
 * left, the event and cursor list docked right, and the wave panels as the document, with the menu
 * and a status bar around them. The sub-forms never talk to each other directly; each raises
 * events to this form, which updates the shared WaveViewerModel singleton and then refreshes every
 * affected view, always working on the panel given by ViewModel.Model.CurrentWaveNo. The sub-forms
 * and the plot models are created in FormMain_Load, so the public methods and every handler are
 * valid only after Load has run. In logging mode, LoggingProc and a named-pipe receiver raise
 * events on other threads; each handler marshals its UI work through Invoke. Two flags coordinate
 * shutdown: loggingStopRequest is set while a stop runs on a background task, and loginngStop
 * becomes true once logging has stopped. FormClosing cancels every close until the terminate task
 * has set loginngStop and calls Close itself.
 */
#region Using Directives

using BRILAVEL.GENNECT.Communication.XLogging;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Receivers;
using BRILAVEL.GENNECT.One.Common.Model.EventArg;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using OxyPlot;
using OxyPlot.Axes;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows.Forms;
#endregion

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
	/// <summary>
	/// フォームメイン
	/// </summary>
	public partial class FormMain : Form
	{
		#region Private Field

		// サブフォーム
		private FormSubChannel subChannel = null;
		private FormSubList subList = null;
		private FormSubWave subWave = null;
		/// <summary>
		/// Created in FormMain_Load only in logging mode; the logging handlers change its message,
		/// show it and hide it while the window is locked.
		/// </summary>
		private FormProgressIndicator formProgressIndicator = null;

		// ロギングの終了フラグ
		// ロギング開始前false、ロギング中true、任意に停止中false、任意に停止済true、時間で停止中false、時間で停止済true
		private bool loginngStop = false;

		// ロギング停止リクエスト中フラグ
		// ロギング停止リクエスト送信開始でtrue、正常終了 or 異常でfalse
		private bool loggingStopRequest = false;

		// ロギング中断時の状態
		private LoggingAbortEventArgs.ABORT_TYPE loggingAbortStatus = LoggingAbortEventArgs.ABORT_TYPE.None;

		// ダイアログ
		private FormPowerCalc dlgPowerCalc = null;              // 電力演算

		/// <summary>
		/// The harmonics dialogs are created on first use and kept; later requests show a hidden
		/// one again or bring a visible one to the front instead of creating another.
		/// </summary>
		private FormHarmonicsGraph dlgHarmonicsGraph = null;    // 高調波分析
		private FormHarmonicsWave dlgHarmonicsWave = null;      // 高調波分析
		private FormHarmonicsSetting dlgHarmonicsSetting = null;// 高調波分析

		/// <summary>
		/// Created only in logging mode, so it stays null when viewing saved data; IpcReceiver
		/// exposes it as it stands.
		/// </summary>
		private Receiver mIpcReceiver;                          // IPC受信クラス

		#endregion

		#region Public Property

		/// <summary>
		/// Fetched from GetInstance on every access; the handlers read Model.CurrentWaveNo through
		/// it to choose the wave panel they act on.
		/// </summary>
		public WaveViewerViewModel ViewModel => WaveViewerViewModel.GetInstance(this);

		public FormSubChannel SubChannel => subChannel;
		public FormSubList SubList => subList;
		public FormSubWave SubWave => subWave;

		public FormPowerCalc DlgPowerCalc => this.dlgPowerCalc;

		/// <summary>
		/// May be null. FormMain_Load overwrites the "IsPowerCalc" entry when present, so callers
		/// that read it after Load get the combined result.
		/// </summary>
		public Dictionary<string, object> ProgramParam { get; set; }

		public Receiver IpcReceiver => mIpcReceiver;

		#endregion

		#region Construction

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="param">プログラムパラメータ</param>
		public FormMain(Dictionary<string, object> param = null)
		{
			this.ProgramParam = param;

			// InitializeComponent must run first: the following lines set Icon, Text and
			// tsmiCreateReport, which it creates.
			this.InitializeComponent();

			// The logging icon and title are used either when the viewer was started for live
			// logging or when the opened data comes from logging.
			if (CommandArg.GetInstance().CommandMode == CommandMode.Logging
			    || CommonHeaderUpdate.GetInstance().IsLoggingData == true)
			{
				this.Icon = Resources.FUNCTION_LOGGING;
				this.Text = Resources.TS_TXT_TITLE_LOGGING;
			}

			// Report creation is offered only for logging data; the item stays in the menu but
			// hidden.
			if (CommonHeaderUpdate.GetInstance().IsLoggingData == false)
			{
				this.tsmiCreateReport.Visible = false;
			}

			// Only in logging mode is a pipe receiver named "TimeSeriesViewer" started, so another
			// process can send stop commands to IpcReceiver_ClientMessageReceivedCommand.
			if (CommandArg.GetInstance().CommandMode == CommandMode.Logging)
			{
				// プロセス間通信を準備
				mIpcReceiver = new Receiver("TimeSeriesViewer");
				// The handler is attached before Start, so no command can be received before it is
				// in place.
				mIpcReceiver.ClientMessageReceivedCommand += IpcReceiver_ClientMessageReceivedCommand;
				mIpcReceiver.Start();
			}
			else
			{
				// フォルダを設定（先頭のロガーのフォルダ）
				string path = Path.Combine(CommandArg.GetInstance().GennectRootDir, CommonHeaderUpdate.GetInstance().SendCommonHeaders[0].Folder);
				// The data folder is the root directory combined with the folder of element 0 of
				// SendCommonHeaders, so at least one header must be present when not logging.
				PW336XManager.GetInstance().SetFolders(path);
				// UI settings are loaded only for harmonics or wave data; FormClosing later asks
				// PW336XUiSettings.IsModify whether they need saving.
				if (PW336XManager.GetInstance().IsHarmonics || PW336XManager.GetInstance().IsWaves)
				{
					// UI設定の読込
					PW336XUiSettings.GetInstance().Load(path);
				}
			}

			// 隠しメニュー機能（デフォルト）
			this.tsmiLang.Visible = false;
		}
		#endregion

		#region Method
		/// <summary>
		/// Forwards to the wave sub-form, which redraws the given panel.
		/// </summary>
		public void UpdatePlot(int wave_no)
		{
			this.subWave.UpdatePlot(wave_no);
		}

		/// <summary>
		/// Switches the current panel and brings every view in line with it; CurrentWaveNo is set
		/// before the sub-forms are called so that any of them reading it sees the new panel.
		/// </summary>
		public void SelectWave(int wave_no)
		{
			//VSWhidbeyのバグ対策です。
			this.SuspendLayout();
			// wave_no must be a key of LayoutMeta.Wave; the object read here supplies the focus
			// channel and cursor mode used below.
			LayoutMeta.WaveObject waveData = this.ViewModel.Model.LayoutMeta.Wave[wave_no];

			// カレントの表示波形を切り替え
			this.ViewModel.Model.CurrentWaveNo = wave_no;

			// The channel tree, the wave area and the list each refresh themselves for the new
			// panel.
			this.subChannel.SelectWave(wave_no);
			this.subWave.SelectWave(wave_no);
			this.subList.SelectWave(wave_no);

			// The dialog field is not cleared when the dialog is closed and disposed, so both null
			// and IsDisposed are checked before it is used; the same test recurs wherever the
			// dialog is updated.
			if (this.dlgPowerCalc != null && this.dlgPowerCalc.IsDisposed == false)
			{
				this.dlgPowerCalc.SelectWave(wave_no);
			}

			// 表示しているチャネルの情報を更新（Window内フォーカス）
			this.subList.SelectChannel(waveData.ChannelData.FocusChannel);

			// カーソルモードを表示
			this.subWave.SelectCursorMode(waveData.CursorData.SelectCursor);

			// ステータスバー
			this.SetStatusBar(wave_no);
			//VSWhidbeyのバグ対策です。
			this.ResumeLayout();
		}

		public void SelectChannel(string id)
		{
			this.subList.SelectChannel(id);
		}

		/// <summary>
		/// Raised by LoggingProc when logging starts. The plot is looked up on the calling thread,
		/// while the reset and redraw run on the UI thread through Invoke, which waits until they
		/// finish.
		/// </summary>
		public void FormMain_LoggingStart(object sender, EventArgs e)
		{
			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];

			// Clearing the flag lets FormMain_LoggingUpdate forward updates again after an earlier
			// stop.
			this.loginngStop = false;

			// 初期化してからプロットする
			this.Invoke(new MethodInvoker(delegate ()
			{
				WaveViewerModel.GetInstance().LoggingValueReset();
				plot.SetTraceCursor(true);      // プロット領域更新

				this.SetStatusBar(this.ViewModel.Model.CurrentWaveNo);

				// Y軸初期化（更新あり）
				plot.InitAxisY(false);
			}));
		}

		/// <summary>
		/// Raised by LoggingProc once data can be shown: the window is unlocked and the waiting
		/// dialog hidden.
		/// </summary>
		public void LoggingProc_LoggingEnable(object sender, EventArgs e)
		{
			// 画面ロック解除
			this.ChangeWindowEnability(true);

			// 非同期呼び出し（フォーム更新）
			this.Invoke(new MethodInvoker(delegate ()
			{
				this.formProgressIndicator.Hide();
			}));
		}

		/// <summary>
		/// Raised when logging stops: the window is locked and loginngStop set, so further
		/// LoggingUpdate events are dropped and FormClosing no longer turns a close into a stop
		/// request.
		/// </summary>
		public void FormMain_LoggingStop(object sender, EventArgs e)
		{
			// 画面ロック
			this.ChangeWindowEnability(false);

			// ロギング停止
			this.loginngStop = true;            // ロギング終了フラグ

			// 縦軸軸自動の場合はY軸をリセット
			if (CommandArg.GetInstance().CommandMode == CommandMode.Logging
			    && WaveViewerModel.GetInstance() != null
			    && WaveViewerModel.GetInstance().WaveViewerPlotModels != null
			    && WaveViewerModel.GetInstance().WaveViewerPlotModels.ContainsKey(WaveViewerModel.GetInstance().CurrentWaveNo))
			{
				// Only when the current panel has a plot model is the Y axis reset requested and
				// the wave sub-form switched to cursor mode 0.
				WaveViewerModel.GetInstance().WaveViewerPlotModels[WaveViewerModel.GetInstance().CurrentWaveNo].RequestResetAxisY();
				this.subWave.SelectCursorMode(0);
			}

			// 非同期呼び出し（フォーム更新）
			this.Invoke(new MethodInvoker(delegate ()
			{
				StringBuilder sb = new StringBuilder();
				sb.AppendLine(Resources.TS_MSG_INFO_RECV_WAIT);
				// The waiting time shown is twice the logging interval; with IntervalMs 500 the
				// value 1000 is passed to GetTimeText.
				sb.AppendLine(String.Format(Resources.TS_MSG_INFO_LOGGING_START_WAIT_WAVEFORM, CommonUtility.GetTimeText(LoggingProc.GetInstance().LoggingInformation.LoggingConfig.IntervalMs * 2)));
				this.formProgressIndicator.Message = sb.ToString();

				this.formProgressIndicator.Show();
			}));
		}

		/// <summary>
		/// The flag is tested before marshalling, so once logging has stopped no update reaches the
		/// UI thread.
		/// </summary>
		public void FormMain_LoggingUpdate(object sender, EventArgs e)
		{
			if (this.loginngStop == false)
			{
				// 非同期呼び出し（フォーム更新）
				this.Invoke(new MethodInvoker(delegate ()
				{
					// Runs the plot and list refresh on the UI thread; see LoggingUpdate.
					this.LoggingUpdate();
				}));
			}
		}

		/// <summary>
		/// データバッファリングの有効化
		/// </summary>
		/// <param name="control">フォーム</param>
		private static void EnableDoubleBuffering(Control control)
		{
			// DoubleBuffered is a protected property of Control, so it is set through reflection
			// with NonPublic and SetProperty flags.
			control.GetType().InvokeMember("DoubleBuffered", BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.SetProperty, null, control, new object[] { true });
		}

		/// <summary>
		/// Locks or unlocks the menu and the three sub-forms together; the status bar and the dock
		/// panel itself are left as they are.
		/// </summary>
		private void ChangeWindowEnability(bool isEnabled)
		{
			this.msMain.Enabled = isEnabled;
			this.subChannel.Enabled = isEnabled;
			this.subWave.Enabled = isEnabled;
			this.subList.Enabled = isEnabled;
		}

		/// <summary>
		/// Raised by LoggingProc for the trace cursor; the channel panel's trace value is refreshed
		/// only while the panel follows new data (zoom reset or auto new value) and the trace
		/// cursor is the selected one.
		/// </summary>
		private void FormMain_LoggingTraceUpdate(object sender, EventArgs e)
		{
			// 非同期呼び出し（プロットを更新する）
			this.Invoke(new MethodInvoker(delegate ()
			{
				LayoutMeta.WaveObject waveData = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];
				WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];

				if (plot.IsZoomReset() || plot.IsAutoNewValue())
				{
					// トレースカーソル値
					if (waveData.CursorData.SelectCursor == (int)Constant.CursorMode.T)
					{
						// An empty channel id is passed, as in the other calls that ask for the
						// value of the selected cursor.
						double value = WaveViewerModel.GetInstance().GetCursorValue(
							this.ViewModel.Model.CurrentWaveNo,
							Constant.CursorMode.T,
							this.ViewModel.Model.GetAbsoluteX(this.ViewModel.Model.CurrentWaveNo),
							string.Empty);
						this.subChannel.UpdateCursorValue(Constant.CursorMode.T, value);
					}
				}
			}));
		}

		/// <summary>
		/// InitAxisY(true) here, whereas FormMain_LoggingStart calls InitAxisY(false).
		/// </summary>
		private void FormMain_LoggingInitAxisY(object sender, EventArgs e)
		{
			// 非同期呼び出し（プロットを更新する）
			this.Invoke(new MethodInvoker(delegate ()
			{
				// Y軸初期化
				WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo].InitAxisY(true);
			}));
		}
		#endregion

		#region Event Handlers

		/// <summary>
		/// ロード
		/// </summary>
		private void FormMain_Load(object sender, EventArgs e)
		{
			// Load builds the whole view in order: window bounds, docked sub-forms, theme colours,
			// hidden windows, plot models, panel split, event wiring, and in logging mode the
			// start of logging.
			LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;
			// 保存されたウィンドウ位置がいずれかの画面と重なる場合は復元する
			if (!layout.Window.WindowPos.IsEmpty)
			{
				// Saved bounds are restored only if they overlap the working area of some screen,
				// so the window never opens off-screen; the first match ends the search, and
				// otherwise the designer's maximized state stays.
				foreach (Screen screen in Screen.AllScreens)
				{
					if (screen.WorkingArea.IntersectsWith(layout.Window.WindowPos))
					{
						this.Location = layout.Window.WindowPos.Location;
						this.Size = layout.Window.WindowPos.Size;
						this.WindowState = FormWindowState.Normal;
						break;
					}
				}
			}

			// 電力計算取込対象チェック
			if (ProgramParam != null && ProgramParam.ContainsKey("IsPowerCalc"))
			{
				// The entry stays true only when IsPowerCalc finds a matching channel name and the
				// passed value was already true; the cast needs a boxed bool in the entry.
				ProgramParam["IsPowerCalc"] = IsPowerCalc() && (bool)ProgramParam["IsPowerCalc"];
			}

			// サブフォーム設定
			// サブフォーム　チャネル情報
			this.subChannel = new FormSubChannel(CommandArg.GetInstance().CommandMode == CommandMode.Logging);
			// The channel sub-form receives whether logging mode is active; the wave sub-form
			// receives this form so it can call back.
			this.subChannel.Show(this.dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockLeft);
			// サブフォーム　リスト
			this.subList = new FormSubList();
			this.subList.Show(this.dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockRight);
			// サブフォーム　波形
			this.subWave = new FormSubWave(this);
			this.subWave.Show(this.dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Document);
			// 左側と右側の割合を設定（0.0から1.0の倍率で、デフォルト値は0.25。）
			this.dockPanel.DockLeftPortion = layout.Window.Ratio.Channel;
			// The saved ratios replace the designer's 0.12 portions; TsmiFileSave_Click writes the
			// current portions back into the layout.
			this.dockPanel.DockRightPortion = layout.Window.Ratio.List;

			// タイトルの色を変更する
			// Activeの色を示すプロパティ
			((WeifenLuo.WinFormsUI.Docking.DockPanelGradient)(this.dockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient.ActiveCaptionGradient)).EndColor = Color.FromArgb(37, 73, 150);
			((WeifenLuo.WinFormsUI.Docking.DockPanelGradient)(this.dockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient.ActiveCaptionGradient)).StartColor = Color.FromArgb(37, 73, 150);
			// テキストの色を示すプロパティ
			this.dockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient.ActiveCaptionGradient.TextColor = Color.White;

			// Inactiveの色を示すプロパティ
			((WeifenLuo.WinFormsUI.Docking.DockPanelGradient)(this.dockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient.InactiveCaptionGradient)).EndColor = Color.FromArgb(37, 73, 150);
			((WeifenLuo.WinFormsUI.Docking.DockPanelGradient)(this.dockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient.InactiveCaptionGradient)).StartColor = Color.FromArgb(37, 73, 150);
			// テキストの色を示すプロパティ
			this.dockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient.InactiveCaptionGradient.TextColor = Color.White;

			// タブウィンドウ非表示
			if (!layout.Window.Display.Window.ChannelInfo)
			{
				// Windows are shown first and then hidden, so each one is already docked at its
				// place when the menu shows it again.
				this.subChannel.Hide();
			}
			if (!layout.Window.Display.Window.List)
			{
				this.subList.Hide();
			}
			if (!layout.Window.Display.Window.StatusBar)
			{
				this.stsBar.Hide();
			}

			// VSWhidbeyのバグ対策です。
			this.dockPanel.ResumeLayout();

			// 初期化処理
			this.InitChannelTree();
			// InitWave must run before SplitPanel and SelectWave, because both use the plot models
			// it stores in WaveViewerPlotModels.
			this.InitWave();
			// The panel count comes from the saved layout; TsmiLayoutWaveDevide_Click changes it
			// later.
			this.SubWave.SplitPanel(WaveViewerModel.GetInstance().LayoutMeta.Window.Display.Wave.Divide);

			// イベント登録（Main←SubChannel）
			this.SubChannel.ChannelEvent += this.SubChannel_ChannelEvent;

			// Fills the channel tree, list, cursor mode and status bar for the panel that was
			// current when the layout was loaded.
			this.SelectWave(WaveViewerModel.GetInstance().CurrentWaveNo);

			// イベント登録（Main←SubWave）
			this.SubWave.ChangeAxisXEvent += this.SubWave_ChangeAxisXEvent;
			// The wave sub-form raises these for axis changes and for panel commands; they are
			// handled further down.
			this.SubWave.ChangeAxisYEvent += this.SubWave_ChangeAxisYEvent;
			this.SubWave.SubChangeAxisXEvent += this.SubWave_SubChangeAxisXEvent;
			this.SubWave.SubChangeAxisYEvent += this.SubWave_SubChangeAxisYEvent;
			this.SubWave.WaveEvent += this.SubWave_WaveEvent;

			// イベント登録（Main←SubList）
			this.SubList.WaveListEvent += this.SubList_WaveListEvent;

			// ロギングの場合
			if (CommandArg.GetInstance().CommandMode == CommandMode.Logging)
			{
				// In logging mode, logging is started and the LoggingProc events are routed to
				// this form's handlers, each of which marshals its work to the UI thread.
				LoggingProc proc = LoggingProc.GetInstance();

				// ロギング開始
				proc.Start();

				// イベント登録（SubForm←Logging）
				proc.LoggingStart += this.FormMain_LoggingStart;
				proc.LoggingEnable += this.LoggingProc_LoggingEnable;
				proc.LoggingStop += this.FormMain_LoggingStop;
				proc.LoggingUpdate += this.FormMain_LoggingUpdate;
				proc.LoggingTerminate += this.FormMain_LoggingTerminate;
				proc.LoggingTraceUpdate += this.FormMain_LoggingTraceUpdate;
				proc.LoggingInitAxisY += this.FormMain_LoggingInitAxisY;

				// ファイル > 上書き保存
				tsmiFile.DropDownItems.Remove(tsmiFileSave);

				// 表示
				tsmiDisplayWave.DropDownItems.Remove(tsmiLayoutWaveDevide);
				// In logging mode there is no overwrite save, no panel split and no event display
				// menu; the items are removed, not just hidden.
				tsmiDisplay.DropDownItems.Remove(tsmiDisplayEvent);

				// ロード中ダイアログ
				StringBuilder sb = new StringBuilder();
				// The waiting message depends on the start setting: a start that is not automatic
				// waits for the start itself, while an automatic start waits for data, with a
				// limit of twice the interval.
				if (ProductIoManager.LoadFromTmp(CommandArg.GetInstance().GennectLoggingSettingMmf).LoggingConfig.LoggingConfigExtSetting.SpecifyingStart != ProductIoManager.LoggingConfiguration.StartStopOperation.Automatic)
				{
					sb.AppendLine(Resources.TS_MSG_INFO_START_WAIT);
				}
				else
				{
					sb.AppendLine(Resources.TS_MSG_INFO_RECV_WAIT);
					sb.AppendLine(String.Format(Resources.TS_MSG_INFO_LOGGING_START_WAIT_WAVEFORM, CommonUtility.GetTimeText(proc.LoggingInformation.LoggingConfig.IntervalMs * 2)));
				}
				// The indicator is modeless and owned by this form; the window stays locked until
				// LoggingEnable unlocks it.
				this.formProgressIndicator = new FormProgressIndicator(sb.ToString());
				this.formProgressIndicator.StartPosition = FormStartPosition.CenterParent;
				this.formProgressIndicator.Show(this);

				// 画面ロック
				this.ChangeWindowEnability(false);
			}

			// GENNECT One Auto Save(Logging ＋ パターン)から起動されたかどうか
			if (!String.IsNullOrEmpty(CommandArg.GetInstance().GennectLoggingTitle))
			{
				// When a logging title was passed on the command line, it is appended to the
				// window title.
				this.Text = this.Text + " - " + CommandArg.GetInstance().GennectLoggingTitle;
			}
		}

		/// <summary>
		/// Shows the debug report dialog modally and disposes it when closed.
		/// </summary>
		private void MenuItemReport_Click(object sender, EventArgs e)
		{
			using (FormDebugAutoReporter frm = new FormDebugAutoReporter())
			{
				frm.ShowDialog();
			}
		}

		/// <summary>
		/// ポジションX時間変更イベント
		/// </summary>
		private void SubWave_ChangeAxisXEvent(object sender, ChangeAxisXEventArgs e)
		{
			// Stores the new X mode for the current panel, then rebuilds the X axis and the trace
			// cursor, recomputes the selected cursor's value in the new mode and pushes that value
			// to the channel panel, list, power dialog and status bar.
			this.ViewModel.Model.SetAbsoluteX(this.ViewModel.Model.CurrentWaveNo, e.Mode);

			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
			LayoutMeta.WaveObject waveData = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];

			// X軸初期化
			plot.InitAxisX();

			// プロット領域更新
			plot.SetTraceCursor(false);

			// グラフ更新
			plot.PlotModel.ResetAllAxes();

			// カーソル表示更新
			Constant.CursorMode cursorMode = (Constant.CursorMode)waveData.CursorData.SelectCursor;
			// e.Mode is passed as the axis mode, so the cursor value is expressed in the mode that
			// has just been stored.
			double value = WaveViewerModel.GetInstance().GetCursorValue(
				this.ViewModel.Model.CurrentWaveNo,
				cursorMode,
				e.Mode,
				string.Empty);
			this.subChannel.UpdateCursorValue(cursorMode, value);

			// プロット更新
			this.subWave.UpdatePlot(this.ViewModel.Model.CurrentWaveNo);

			// ウインド更新
			this.subList.UpdateWindow(string.Empty);

			// 電力計算画面が開いている場合
			if (this.dlgPowerCalc != null && this.dlgPowerCalc.IsDisposed == false)
			{
				this.dlgPowerCalc.UpdateCursorValue(cursorMode, value);
			}

			// ステータスバー
			this.SetStatusBar(this.ViewModel.Model.CurrentWaveNo);
		}

		/// <summary>
		/// ポジションX時間変更イベント
		/// </summary>
		private void SubWave_SubChangeAxisXEvent(object sender, ChangeAxisXEventArgs e)
		{
			// Unlike the handler above, the X mode is left unchanged here.
			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
			// Only the X axis range is reset; unlike the handler above, axes and cursors are not
			// rebuilt and ResetAllAxes is not called.
			LayoutMeta.WaveObject waveData = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];

			// X軸リセット
			plot.ResetXAxis();

			// カーソル表示更新
			Constant.CursorMode cursorMode = (Constant.CursorMode)waveData.CursorData.SelectCursor;
			// The value is still computed with e.Mode, so it matches the mode the sub-form
			// reported.
			double value = WaveViewerModel.GetInstance().GetCursorValue(
				this.ViewModel.Model.CurrentWaveNo,
				cursorMode,
				e.Mode,
				string.Empty);
			this.subChannel.UpdateCursorValue(cursorMode, value);

			// プロット更新
			this.subWave.UpdatePlot(this.ViewModel.Model.CurrentWaveNo);

			// ウインド更新
			this.subList.UpdateWindow(string.Empty);

			// 電力計算画面が開いている場合
			if (this.dlgPowerCalc != null && this.dlgPowerCalc.IsDisposed == false)
			{
				this.dlgPowerCalc.UpdateCursorValue(cursorMode, value);
			}
			this.SetStatusBar(this.ViewModel.Model.CurrentWaveNo);
		}

		/// <summary>
		/// ポジションY値変更イベント
		/// </summary>
		private void SubWave_ChangeAxisYEvent(object sender, ChangeAxisYEventArgs e)
		{
			// Stores the Y axis mode of the current panel's channels, then rebuilds the Y axis and
			// resets all axes before redrawing.
			this.ViewModel.Model.SetChannelAxisMode(this.ViewModel.Model.CurrentWaveNo, (int)e.Mode);

			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];

			// Y軸初期化
			plot.InitAxisY(false);

			// グラフ更新
			plot.PlotModel.ResetAllAxes();

			// プロット更新
			this.subWave.UpdatePlot(plot.WaveNo);
		}

		/// <summary>
		/// ポジションY値変更イベント
		/// </summary>
		private void SubWave_SubChangeAxisYEvent(object sender, ChangeAxisYEventArgs e)
		{
			// Only the Y range is reset, and the view is redrawn with InvalidatePlot(false), which
			// does not refresh the series data.
			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];

			// Y軸リセット
			plot.ResetYAxis();

			// プロット更新
			plot.PlotModel.PlotView.InvalidatePlot(false);
		}

		/// <summary>
		/// 波形イベント
		/// </summary>
		private void SubWave_WaveEvent(object sender, WaveEventArgs e)
		{
			// Dispatches the wave sub-form's commands; modes not listed here are ignored.
			switch (e.Mode)
			{
				case WaveEventArgs.PROCESS_MODE.POSITION_MOVE:      // ポジションチャネル移動
					this.WavePlotMove();
					break;
				case WaveEventArgs.PROCESS_MODE.OVERALL_VIEW:       // 全体表示
					this.WavePlotOverallView(true);
					break;
				case WaveEventArgs.PROCESS_MODE.PANEL_SELECT:       // パネル選択
					// For PANEL_SELECT the tag must be the boxed int panel number.
					this.SelectWave((int)e.Tag);
					break;
				case WaveEventArgs.PROCESS_MODE.DISPLAY_UPDATE:     // 表示更新
					// DISPLAY_UPDATE expects a Dictionary<string, bool> holding all five reset
					// keys; a missing tag, a different type or a single missing key resets
					// everything. A tag with only isResetTimeAxis set therefore leads to
					// UpdateDisplay(true, true, true, true, true).
					if (e.Tag == null
					    || (e.Tag is Dictionary<string, bool>) == false
					    || (e.Tag as Dictionary<string, bool>).ContainsKey("isResetTimeAxis") == false
					    || (e.Tag as Dictionary<string, bool>).ContainsKey("isResetValueAxis") == false
					    || (e.Tag as Dictionary<string, bool>).ContainsKey("isResetTimeRelativeZeroPos") == false
					    || (e.Tag as Dictionary<string, bool>).ContainsKey("isResetCursor_V_ABCursor") == false
					    || (e.Tag as Dictionary<string, bool>).ContainsKey("isResetCursor_H_ABCursor") == false
					   )
					{
						this.UpdateDisplay(true, true, true, true, true);
					}
					else
					{
						this.UpdateDisplay(
							(bool)(e.Tag as Dictionary<string, bool>)["isResetTimeAxis"],
							(bool)(e.Tag as Dictionary<string, bool>)["isResetValueAxis"],
							(bool)(e.Tag as Dictionary<string, bool>)["isResetTimeRelativeZeroPos"],
							(bool)(e.Tag as Dictionary<string, bool>)["isResetCursor_V_ABCursor"],
							(bool)(e.Tag as Dictionary<string, bool>)["isResetCursor_H_ABCursor"]
						);
					}
					break;
				case WaveEventArgs.PROCESS_MODE.OUTPUT_CSV:         // CSV出力
					this.CSVOutput();
					break;
				case WaveEventArgs.PROCESS_MODE.OUTPUT_IMAGE:       // 画像出力
					this.ImageOutput();
					break;
				case WaveEventArgs.PROCESS_MODE.POWER_CALC:
					this.PowerCalc();
					break;
				case WaveEventArgs.PROCESS_MODE.HARMONICS_GRAPH:
					this.HarmonicsGraph();
					break;
				case WaveEventArgs.PROCESS_MODE.HARMONICS_WAVE:
					this.HarmonicsWave();
					break;
				case WaveEventArgs.PROCESS_MODE.HARMONICS_SETTING:
					this.HarmonicsSetting();
					break;
			}
		}

		/// <summary>
		/// ウィンドドロップダウンイベント
		/// </summary>
		private void TsmiDisplayWindow_DropDownOpened(object sender, EventArgs e)
		{
			// The check marks are rebuilt from the layout each time the menu opens, since the
			// flags also change through the click handlers below.
			LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;

			this.tsmiDisplayWindowChannel.Checked = layout.Window.Display.Window.ChannelInfo;
			this.tsmiDisplayWindowList.Checked = layout.Window.Display.Window.List;
			this.tsmiDisplayWindowStatusBar.Checked = layout.Window.Display.Window.StatusBar;
		}

		/// <summary>
		/// ウインド←チャネル情報クリック
		/// </summary>
		private void TsmiDisplayWindowChannel_Click(object sender, EventArgs e)
		{
			LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;

			// Toggles the channel window; after showing it again the current panel is reselected
			// so its tree is up to date. The stored flag is taken from the real Visible state.
			if (this.subChannel.Visible)
			{
				this.subChannel.Hide();
			}
			else
			{
				this.subChannel.Show();
				this.subChannel.SelectWave(WaveViewerModel.GetInstance().CurrentWaveNo);
			}

			layout.Window.Display.Window.ChannelInfo = this.subChannel.Visible;
		}

		/// <summary>
		/// ウインド←リストクリック
		/// </summary>
		private void TsmiDisplayWindowList_Click(object sender, EventArgs e)
		{
			LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;

			if (this.subList.Visible)
			{
				this.subList.Hide();
			}
			else
			{
				this.subList.Show();
			}

			// The list window's visibility is saved to the layout the same way, from the real
			// state after toggling.
			layout.Window.Display.Window.List = this.subList.Visible;
		}

		/// <summary>
		/// ウインド←ステータスバー
		/// </summary>
		private void TsmiDisplayWindowStatusBar_Click(object sender, EventArgs e)
		{
			LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;

			if (this.stsBar.Visible)
			{
				this.stsBar.Hide();
			}
			else
			{
				this.stsBar.Show();
			}

			// The status bar's visibility is saved to the layout for the next load.
			layout.Window.Display.Window.StatusBar = this.stsBar.Visible;
		}

		/// <summary>
		/// ウインド←波形パネル分割数更新
		/// </summary>
		private void TsmiLayoutWaveDevide_Click(object sender, EventArgs e)
		{
			LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;
			// The divide items carry their count as the string Tag "1", "2", "4" or "8"; clicking
			// tsmiLayoutWaveDevide_4 stores 4 and splits the wave area into four panels.
			ToolStripMenuItem item = sender as ToolStripMenuItem;

			layout.Window.Display.Wave.Divide = Convert.ToInt32(item.Tag);
			this.subWave.SplitPanel(layout.Window.Display.Wave.Divide);
		}

		/// <summary>
		/// パネル←太表示ドロップダウン
		/// </summary>
		private void TsmiDisplayWaveHighlight_DropDownOpened(object sender, EventArgs e)
		{
			// Both items are cleared first and then exactly one is checked, so the pair acts like
			// a radio group for the current panel.
			this.tsmiDisplayWaveHighlightON.Checked = false;
			this.tsmiDisplayWaveHighlightOFF.Checked = false;

			if (this.ViewModel.Model.GetDisplayChannelBold(this.ViewModel.Model.CurrentWaveNo))
			{
				this.tsmiDisplayWaveHighlightON.Checked = true;
			}
			else
			{
				this.tsmiDisplayWaveHighlightOFF.Checked = true;
			}
		}

		/// <summary>
		/// パネル←太表示クリック
		/// </summary>
		private void TsmiDisplayWaveHighlightON_Click(object sender, EventArgs e)
		{
			// Shared by the ON and OFF items; the sender decides which value is stored, then the
			// current panel is redrawn with the new line weight.
			if (sender == this.tsmiDisplayWaveHighlightON)
			{
				// ハイライト表示ON
				this.ViewModel.Model.SetDisplayChannelBold(this.ViewModel.Model.CurrentWaveNo, true);
			}
			else
			{
				// ハイライト表示OFF
				this.ViewModel.Model.SetDisplayChannelBold(this.ViewModel.Model.CurrentWaveNo, false);
			}

			this.WavePlotChannnelBold();
		}

		/// <summary>
		/// パネル分割ドロップダウン
		/// </summary>
		private void TsmiLayoutWaveDevide_DropDownOpened(object sender, EventArgs e)
		{
			// Checks the divide item whose Tag equals the current split count and hides the 4 and
			// 8 items; with two panels, only the "2" item is checked.
			ToolStripMenuItem[] menuItems = {
				tsmiLayoutWaveDevide_1,
				tsmiLayoutWaveDevide_2,
				tsmiLayoutWaveDevide_4,
				tsmiLayoutWaveDevide_8
			};

			int splitNum = this.subWave.GetSplitNum();
			foreach (ToolStripMenuItem item in menuItems)
			{
				if (item.Name == "tsmiLayoutWaveDevide_4" || item.Name == "tsmiLayoutWaveDevide_8")
				{
					item.Visible = false;
				}
				if (Convert.ToInt32(item.Tag) == splitNum)
				{
					item.Checked = true;
				}
				else
				{
					item.Checked = false;
				}
			}
		}

		/// <summary>
		/// カーソルドロップダウン
		/// </summary>
		private void TsmiDisplayCursor_DropDownOpened(object sender, EventArgs e)
		{
			// Reads the AB and horizontal AB display flags of the current panel to set the check
			// marks.
			Model.LayoutMeta.WaveObject waveData = WaveViewerViewModel.GetInstance(null).Model.LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];

			// AB
			this.tsmiDisplayCursor_AB.Checked = waveData.DisplaySet.Cursor.ABCursor.Display;
			// HAB
			this.tsmiDisplayHCursor_AB.Checked = waveData.DisplaySet.Cursor.HorizontalABCursor.Display;
		}

		/// <summary>
		/// カーソルドロップダウンクリック
		/// </summary>
		private void TsmiDisplayCursor_A_Click(object sender, EventArgs e)
		{
			// Shared by both cursor items: the sender picks which display flag is inverted, and
			// SetTraceCursor(true) then updates the cursors on the plot.
			LayoutMeta.WaveObject waveData = WaveViewerViewModel.GetInstance(null).Model.LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];
			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];

			// AB    
			if (sender == this.tsmiDisplayCursor_AB)
			{
				waveData.DisplaySet.Cursor.ABCursor.Display = !waveData.DisplaySet.Cursor.ABCursor.Display;
			}
			// HAB    
			else if (sender == this.tsmiDisplayHCursor_AB)
			{
				waveData.DisplaySet.Cursor.HorizontalABCursor.Display = !waveData.DisplaySet.Cursor.HorizontalABCursor.Display;
			}
			plot.SetTraceCursor(true);
		}

		/// <summary>
		/// 波形イベント（プロット）
		/// </summary>
		private void Wave_WaveEvent(object sender, WaveEventArgs e)
		{
			// Raised by each plot model, subscribed in InitWave; modes not listed here are
			// ignored.
			switch (e.Mode)
			{
				case WaveEventArgs.PROCESS_MODE.CURSOR_MOVE:        // カーソル移動
					{
						// CURSOR_MOVE tags are a Dictionary<string, object> with "cursor" and
						// "value" entries; the direct casts throw if either is missing or of
						// another type.
						Constant.CursorMode cursorMode = (Constant.CursorMode)((Dictionary<string, object>)e.Tag)["cursor"];
						double value = (double)((Dictionary<string, object>)e.Tag)["value"];
						this.subChannel.UpdateCursorValue(cursorMode, value);
						// The new position goes to the channel panel, list, power dialog and
						// status bar, in that order.
						this.subList.SelectCursorPos(cursorMode, value);

						// 電力計算画面が開いている場合
						if (this.dlgPowerCalc != null && this.dlgPowerCalc.IsDisposed == false)
						{
							this.dlgPowerCalc.UpdateCursorValue(cursorMode, value);
						}

						// ステータスバー
						this.stsBar.UpdateCursorValue(this.ViewModel.Model.CurrentWaveNo, cursorMode, value);
					}
					break;
				case WaveEventArgs.PROCESS_MODE.ARBITRAL_ADD:       // 任意イベント追加
					this.subList.ArbitralAdd(e.Tag as Dictionary<string, object>);
					break;
				case WaveEventArgs.PROCESS_MODE.ARBITRAL_DEL:       // 任意イベント削除
					// Deletion passes a list of events; additions and edits pass a dictionary.
					this.subList.ArbitralDel(e.Tag as List<ArbitralEvent>);
					break;
				case WaveEventArgs.PROCESS_MODE.ARBITRAL_EDIT:      // 任意イベント編集
					this.subList.ArbitralEdit(e.Tag as Dictionary<string, object>);
					break;
				case WaveEventArgs.PROCESS_MODE.EVENT_ADD:          // 解析イベント追加
					this.AnalyzeEventAdd(e.Tag);
					break;
				case WaveEventArgs.PROCESS_MODE.OVERALL_VIEW:       // 全体表示
					this.WavePlotOverallView(true);
					break;
				case WaveEventArgs.PROCESS_MODE.DISPLAY_Y_SETTING:  // Y軸設定
					this.ShowYaxisSetting();
					break;
				case WaveEventArgs.PROCESS_MODE.LOGGING_SWITCH_VIEW_MODE:   // ロギング表示モード切替
					this.WavePlotLoggingSwitchViewMode((bool)e.Tag);
					break;
			}
		}

		/// <summary>
		/// X軸更新イベント
		/// </summary>
		private void Wave_UpdateAxisX(object sender, EventArgs e)
		{
			// The sender must be the WaveViewerPlotModel that raised the event; its panel number
			// selects what is redrawn.
			WaveViewerPlotModel plot = sender as WaveViewerPlotModel;
			this.subWave.UpdatePlot(plot.WaveNo);
		}

		/// <summary>
		/// チャネルイベント
		/// </summary>
		private void SubChannel_ChannelEvent(object sender, ChannelEventArgs e)
		{
			// Dispatches the channel sub-form's requests; unit and caption edits share one handler
			// that receives the mode.
			switch (e.Mode)
			{
				case ChannelEventArgs.PROCESS_MODE.FOCUS:           // フォーカス
					this.SelectChannelFocus(e.ID);
					break;
				case ChannelEventArgs.PROCESS_MODE.SWITCH:          // 選択切替
					this.SelectChannelSwicth(e.ID);
					break;
				case ChannelEventArgs.PROCESS_MODE.UNIT_EDIT:       // 単位編集
				case ChannelEventArgs.PROCESS_MODE.CAPTION_EDIT:    // 名称編集
					this.SelectChannelCaption(e.ID, e.Mode);
					break;
				case ChannelEventArgs.PROCESS_MODE.COLOR_EDIT:      // 色編集
					this.SelectChannelColor(e.ID);
					break;
				case ChannelEventArgs.PROCESS_MODE.FIND_TREE:       // 検索
					this.FindChannelText((string)e.Tag);
					break;
				case ChannelEventArgs.PROCESS_MODE.RESET_CHANNEL:   // チャネル選択解除
					this.ResetChannel((string)e.Tag);
					break;
				case ChannelEventArgs.PROCESS_MODE.LOGGING_STOP:    // ロギング停止
					// The event args are passed on so the terminate handler can read
					// isStopInstrument from their tag.
					this.FormMain_LoggingTerminate(this, e);
					break;
				case ChannelEventArgs.PROCESS_MODE.SWITCH_CH_YAXIS: // チャネルY軸表示切替
					this.UpdateChannelAxisByChannelAxisSelection(e.ID, e.Tag);
					break;
				case ChannelEventArgs.PROCESS_MODE.UPDATE_CH_YAXIS: // チャネルY軸情報更新
					this.UpdateChannelAxisByChannelAxisInfoUpdate(e.ID, e.Tag);
					break;
			}
		}

		/// <summary>
		/// ロギング終了
		/// </summary>
		private void FormMain_LoggingTerminate(object sender, EventArgs e)
		{
			// The flag is set first, so File > Exit, FormClosing and IPC stop commands are ignored
			// until the background stop has finished.
			this.loggingStopRequest = true;

			bool isStopInstrument = false;
			if (e != null)
			{
				ChannelEventArgs channelEventArgs = e as ChannelEventArgs;
				if (channelEventArgs != null
				    && channelEventArgs.Tag is Dictionary<string, object>
				    && (channelEventArgs.Tag as Dictionary<string, object>).ContainsKey("isStopInstrument"))
				{
					// A ChannelEventArgs tag holding "isStopInstrument" decides whether the
					// instrument is stopped too; without the key it stays false.
					isStopInstrument = (bool)(channelEventArgs.Tag as Dictionary<string, object>)["isStopInstrument"];
				}

				LoggingAbortEventArgs abortEventArgs = e as LoggingAbortEventArgs;
				// Only the storage abort type is remembered; FormClosing shows its message once
				// and clears it again.
				if (abortEventArgs != null && abortEventArgs.Type == LoggingAbortEventArgs.ABORT_TYPE.Strage)
				{
					this.loggingAbortStatus = abortEventArgs.Type;
				}
				// For an abort event the tag must be a boxed bool; it is read only when the
				// channel tag has not already set the flag to true.
				if (abortEventArgs != null && !isStopInstrument)
				{
					isStopInstrument = (bool)abortEventArgs.Tag;
				}
			}

			// ロギング停止中ダイアログ
			if (!(sender is LoggingProc) && this.formProgressIndicator != null && !this.formProgressIndicator.IsDisposed)
			{
				// The stopping message is shown only when the stop did not come from LoggingProc
				// itself; an indicator that was hidden is shown again.
				this.formProgressIndicator.Message = Resources.TS_MSG_INFO_LOGGING_STOPPING;
				if (!this.formProgressIndicator.Visible)
				{
					this.formProgressIndicator.Show();
				}
			}

			// Disconnecting and saving run on a background task so the UI thread stays responsive.
			// loginngStop is set before Close is called, so FormClosing then lets the window close
			// instead of asking to stop again.
			Task.Factory.StartNew(() =>
			{
				LoggingProc.GetInstance().DisConnect(isStopInstrument);
				this.loginngStop = true;
				LoggingProc.GetInstance().SaveLoggingDataOnTerminate(false);
				LoggingProc.GetInstance().SendIpcTerminate();
				// Cleared before Close because FormClosing cancels any close while a stop request
				// is pending.
				this.loggingStopRequest = false;
				// The form is closed on its own thread, as the other logging handlers update it.
				this.Invoke(new MethodInvoker(delegate ()
				{
					this.Close();
				}));
			});
		}

		/// <summary>
		/// リストイベント
		/// </summary>
		private void SubList_WaveListEvent(object sender, WaveListEventArgs e)
		{
			// Handles requests from the list sub-form and from the power calculation dialog, which
			// PowerCalc subscribes to the same handler.
			switch (e.Mode)
			{
				case WaveListEventArgs.PROCESS_MODE.EVENT_JUMP:             // イベントジャンプ
					{
						// An empty id leaves the channel focus unchanged; the wave still jumps to
						// the event.
						string id = (e.Tag as Dictionary<string, object>)["id"] as string;
						if (id != string.Empty)
						{
							this.SelectChannelFocus(id);
						}
						this.subWave.MoveEvent(this.ViewModel.Model.CurrentWaveNo, e.Tag as Dictionary<string, object>);
					}
					break;
				case WaveListEventArgs.PROCESS_MODE.EVENT_COMMENT_UPDATE:   // コメント更新
					this.subWave.CommentEditEvent(this.ViewModel.Model.CurrentWaveNo, e.Tag as Dictionary<string, object>);
					this.subList.ArbitralEdit(e.Tag as Dictionary<string, object>);
					break;
				case WaveListEventArgs.PROCESS_MODE.EVENT_MOVE_CURSOR_AB:   // ABカーソル移動
					{
						// Moves the A or B cursor on the plot, stores the position for the focus
						// channel of the current panel, then pushes it to every view that shows
						// cursor values.
						WaveViewerModel model = WaveViewerViewModel.GetInstance(null).Model;
						this.subWave.MoveCursorABEvent(this.ViewModel.Model.CurrentWaveNo, e.Tag as Dictionary<string, object>);

						Constant.CursorMode cursorMode = (Constant.CursorMode)((Dictionary<string, object>)e.Tag)["cursor"];
						// The tag must hold a boxed double under "position" and the cursor mode
						// under "cursor".
						double position = (double)((Dictionary<string, object>)e.Tag)["position"];
						model.SetCursorValue(
							model.CurrentWaveNo,
							cursorMode,
							model.GetAbsoluteX(model.CurrentWaveNo),
							model.LayoutMeta.Wave[model.CurrentWaveNo].ChannelData.FocusChannel,
							position);

						this.subChannel.UpdateCursorValue(cursorMode, position);
						this.subList.SelectCursorPos(cursorMode, position);

						// 電力計算画面が開いている場合
						if (this.dlgPowerCalc != null && this.dlgPowerCalc.IsDisposed == false)
						{
							this.dlgPowerCalc.UpdateCursorValue(cursorMode, position);
						}

						// ステータスバー
						this.stsBar.UpdateCursorValue(this.ViewModel.Model.CurrentWaveNo, cursorMode, position);
					}
					break;
				case WaveListEventArgs.PROCESS_MODE.EVENT_DELETE_CURSOR:    // イベント削除
					this.subWave.DeleteCursorEvent(this.ViewModel.Model.CurrentWaveNo, e.Tag as Dictionary<string, List<EventBase>>);
					break;
				case WaveListEventArgs.PROCESS_MODE.EVENT_FOCUS_ID:         // チャネルフォーカス
					this.SelectChannelFocus(e.Tag as string);
					break;
				case WaveListEventArgs.PROCESS_MODE.EVENT_FOCUS_EVENT:      // イベントフォーカス
					this.SelectEventFocus(e.Tag as EventBase);
					break;
				case WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET:         // フラグ設定
					this.subWave.SetFlag(this.ViewModel.Model.CurrentWaveNo, (double)e.Tag);
					break;
				case WaveListEventArgs.PROCESS_MODE.EVENT_WAVE_DISPLAY:     // 波形再描画
					{
						// The plot is checked for null and for an attached view before it is
						// redrawn without refreshing its data.
						WaveViewerPlotModel plot = WaveViewerViewModel.GetInstance(null).Model.WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
						if (plot != null && plot.PlotModel.PlotView != null)
						{
							plot.PlotModel.PlotView.InvalidatePlot(false);
						}
					}
					break;
			}
		}

		/// <summary>
		/// イベントドロップダウン
		/// </summary>
		private void TsmiDisplayEvent_DropDownOpened(object sender, EventArgs e)
		{
			// Check marks follow the event display flags of the current panel each time the menu
			// opens.
			LayoutMeta.WaveObject waveData = this.ViewModel.Model.LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];
			this.tsmiDisplayEventAny.Checked = waveData.DisplaySet.Event.AnyEvent.Display;
			this.tsmiDisplayEventAnalysis.Checked = waveData.DisplaySet.Event.AnalyzeEvent.Display;
		}

		/// <summary>
		/// イベント←任意
		/// </summary>
		private void TsmiDisplayEventAny_Click(object sender, EventArgs e)
		{
			LayoutMeta.WaveObject waveData = this.ViewModel.Model.LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];
			// Inverts the flag and redraws the current panel; the analysis item below works the
			// same way on its own flag.
			waveData.DisplaySet.Event.AnyEvent.Display = !waveData.DisplaySet.Event.AnyEvent.Display;

			// プロット更新
			this.UpdatePlot(this.ViewModel.Model.CurrentWaveNo);
		}

		/// <summary>
		/// イベント←解析イベント
		/// </summary>
		private void TsmiDisplayEventAnalysis_Click(object sender, EventArgs e)
		{
			LayoutMeta.WaveObject waveData = this.ViewModel.Model.LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];
			waveData.DisplaySet.Event.AnalyzeEvent.Display = !waveData.DisplaySet.Event.AnalyzeEvent.Display;

			// プロット更新
			this.UpdatePlot(this.ViewModel.Model.CurrentWaveNo);
		}

		/// <summary>
		/// 情報
		/// </summary>
		private void TsmiInfoVersion_Click(object sender, EventArgs e)
		{
			// The about dialog is modal and disposed when it closes.
			using (FormAbout frm = new FormAbout())
			{
				frm.ShowDialog();
			}
		}

		/// <summary>
		/// 表示言語
		/// </summary>
		private void TsmiLang_DropDownOpened(object sender, EventArgs e)
		{
			// 初期化
			foreach (object o in this.tsmiLang.DropDownItems)
			{
				((ToolStripMenuItem)o).Checked = false;
			}

			// "en" and "ja" check their own items; any other value, including the empty string,
			// checks Auto.
			switch (CommandArg.GetInstance().UiLanguage)
			{
				case "en":
					this.tsmiLangEnglish.Checked = true;
					break;
				case "ja":
					this.tsmiLangJapan.Checked = true;
					break;
				default:
					this.tsmiLangAuto.Checked = true;
					break;
			}
		}

		/// <summary>
		/// 表示言語 -> 日本語、英語、自動
		/// </summary>
		private void TsmiLang_Click(object sender, EventArgs e)
		{
			// The notice is shown before the new value is stored; choosing Auto stores an empty
			// string, which the drop-down maps back to Auto.
			MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_LANGUAGE);

			if (sender == this.tsmiLangEnglish)
			{
				CommandArg.GetInstance().UiLanguage = "en";
			}
			else if (sender == this.tsmiLangJapan)
			{
				CommandArg.GetInstance().UiLanguage = "ja";
			}
			else
			{
				CommandArg.GetInstance().UiLanguage = string.Empty;
			}
		}

		/// <summary>
		/// 上書き保存を選択
		/// </summary>
		private void TsmiFileSave_Click(object sender, EventArgs e)
		{
			// 非ロギングモードの場合
			if (CommandArg.GetInstance().CommandMode != CommandMode.Logging)
			{
				// Only outside logging mode: the current window bounds and dock portions are
				// written into the layout, so they are there when SaveWave runs.
				WaveViewerModel plot = WaveViewerModel.GetInstance();

				// ウインドウ位置を保存
				plot.LayoutMeta.Window.WindowPos = new Rectangle(this.Location, this.Size);

				// ウインド幅を保存
				plot.LayoutMeta.Window.Ratio.Channel = this.dockPanel.DockLeftPortion;
				plot.LayoutMeta.Window.Ratio.List = this.dockPanel.DockRightPortion;

				if (WaveViewerModel.GetInstance().IsLayoutChange() == true)
				{
					// Only Yes saves; No and Cancel both leave the data unsaved here, as nothing
					// is closing.
					if (MsgBox.Info(MessageBoxButtons.YesNoCancel, Resources.TS_MSG_INFO_FILE_SAVE) == DialogResult.Yes)
					{
						plot.SaveWave();
					}
				}
			}
		}

		/// <summary>
		/// ファイル > 終了
		/// </summary>
		private void TsmiFileEnd_Click(object sender, EventArgs e)
		{
			// In logging mode, exiting means stopping logging: after confirmation the channel
			// sub-form stops it, and the window closes later from the terminate task.
			if (CommandArg.GetInstance().CommandMode == CommandMode.Logging)
			{
				// ロギング停止リクエスト中の場合は何もしない
				if (this.loggingStopRequest)
				{
					return;
				}

				// ロギング停止確認
				if (this.subChannel.ConfirmStopLogging(out bool isStopInstrument))
				{
					this.subChannel.StopLogging(isStopInstrument);
				}
			}
			else
			{
				this.Close();
			}
		}

		/// <summary>
		/// 帳票作成
		/// </summary>
		private void TsmiCreateReport_Click(object sender, EventArgs e)
		{
			// Collects the selected channels of the current panel, in the order of the channel
			// dictionary's keys, skipping ids missing from the repository.
			LayoutMeta.WaveObject waveData = this.ViewModel.Model.LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];

			// 選択中のチャネルを取得
			List<ChannelMetaData> listChannelMetaData = new List<ChannelMetaData>();
			foreach (string id in waveData.ChannelData.ChannelDictionary.Keys.ToList())
			{
				if (waveData.ChannelData.ChannelDictionary[id].Selected)
				{
					ChannelTimeSeriesExperiment channel = this.ViewModel.Model.ChannelRepositorys.Channels.Find(x => x.Meta._Id == id);
					if (channel != null)
					{
						listChannelMetaData.Add(channel.Meta);
					}
				}
			}

			// チャネル未選択
			if (listChannelMetaData.Count == 0)
			{
				MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_REPORT_CHANNEL_NONE);
				return;
			}

			// チャネル数上限（8チャネル）
			if (listChannelMetaData.Count > 8)
			{
				// At most eight channels are allowed in a report; the limit is also passed into
				// the message.
				MsgBox.Info(MessageBoxButtons.OK, string.Format(Resources.TS_MSG_INFO_REPORT_CHANNEL_OVER, 8));
				return;
			}

			// データ数上限（86400点）
			if (listChannelMetaData[0]._Data._Count > 86400L)
			{
				// The data count of the first selected channel alone is checked against 86400
				// points.
				this.GetIntervalReportLimit(listChannelMetaData[0], out double interval, out int hours);
				MsgBox.Info(MessageBoxButtons.OK, string.Format(Resources.TS_MSG_INFO_REPORT_LIMIT_INTERVAL_HOURS, hours, interval));
				return;
			}

			// The report dialog gets the selected channel metadata and the layout title, and is
			// disposed after closing.
			using (FormReport frm = new FormReport(listChannelMetaData, this.ViewModel.Model.LayoutMeta.Title))
			{
				frm.StartPosition = FormStartPosition.CenterParent;
				frm.ShowDialog(this);
			}
		}

		/// <summary>
		/// 終了（×ボタン、ALT＋F4を含む）
		/// </summary>
		private void FormMain_FormClosing(object sender, FormClosingEventArgs e)
		{
			// In logging mode a close never finishes while logging runs: a pending stop cancels
			// it, and otherwise the user is asked to stop logging and the close is cancelled.
			if (CommandArg.GetInstance().CommandMode == CommandMode.Logging)
			{
				// ロギング停止リクエスト中の場合は終了を抑止
				if (this.loggingStopRequest)
				{
					e.Cancel = true;
					return;
				}

				// ロギング停止確認
				if (!this.loginngStop)
				{
					// Whatever the answer, this close is cancelled; the terminate task closes the
					// window once logging has stopped.
					if (this.subChannel.ConfirmStopLogging(out bool isStopInstrument))
					{
						this.subChannel.StopLogging(isStopInstrument);
					}

					// 波形フォームを終了させない
					e.Cancel = true;
				}
				else
				{
					// ロギング完了ダイアログが表示されていれば閉じる
					if (formProgressIndicator != null && formProgressIndicator.IsDisposed == false && formProgressIndicator.Visible)
					{
						// After logging has stopped, the window may close; a still visible
						// indicator is hidden first.
						formProgressIndicator.Hide();
					}

					// ロギング中断時の状態
					if (this.loggingAbortStatus != LoggingAbortEventArgs.ABORT_TYPE.None)
					{
						// A storage abort recorded in FormMain_LoggingTerminate is reported once,
						// and the status is then cleared.
						if (this.loggingAbortStatus == LoggingAbortEventArgs.ABORT_TYPE.Strage)
						{
							MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_STOPPED_LOGGING_STORAGE_SHORT);
						}
						this.loggingAbortStatus = LoggingAbortEventArgs.ABORT_TYPE.None;
					}
				}
			}
			else
			{
				// 変更された場合
				if (WaveViewerModel.GetInstance().IsLayoutChange() == true
				    || PW336XUiSettings.GetInstance().IsModify() == true)
				{
					// Yes saves both the layout and the UI settings, and cancels the close if
					// either save returns false. No keeps the close but restores the title, so an
					// unsaved title edit is not left in the shared header. Cancel keeps the window
					// open. The answer decides even when the close arrives already cancelled (Mono
					// cancels it when a child control such as a search value box fails validation).
					e.Cancel = false;
					switch (MsgBox.Info(MessageBoxButtons.YesNoCancel, Resources.TS_MSG_INFO_FILE_SAVE))
					{
						case DialogResult.Yes:
							// 上書き保存
							if (!WaveViewerModel.GetInstance().SaveWave())
							{
								e.Cancel = true;
							}
							// UI settings are saved only when modified, whatever SaveWave
							// returned; either failure keeps the window open.
							if (PW336XUiSettings.GetInstance().IsModify() == true)
							{
								if (!PW336XUiSettings.GetInstance().Save())
								{
									e.Cancel = true;
								}
							}
							break;
						case DialogResult.No:
							// 保存しないのでタイトルを復元
							CommonHeaderUpdate.GetInstance().Title = WaveViewerModel.GetInstance().LayoutMetaOld.Title;
							break;
						case DialogResult.Cancel:
							// 波形フォームを終了させない
							e.Cancel = true;
							break;
					}
				}
			}
		}

		/// <summary>
		/// コマンダーからの終了・ロギング停止通知を受信
		/// </summary>
		/// <param name="connection"></param>
		/// <param name="message"></param>
		private void IpcReceiver_ClientMessageReceivedCommand(NamedPipeConnection<IpcCommandMessage, IpcCommandMessage> connection, IpcCommandMessage message)
		{
			// Only NORMAL_STOP and HARD_STOP are handled; HARD_STOP passes true to StopLogging,
			// and any other command is ignored.
			if (message.CommandData == "NORMAL_STOP" || message.CommandData == "HARD_STOP")
			{
				// ロギング停止リクエスト中は無視する
				if (this.loggingStopRequest)
				{
					return;
				}
				// The message arrives on a pipe worker thread; the stop runs on the form's thread.
				this.Invoke(new MethodInvoker(delegate ()
				{
					this.subChannel.StopLogging(message.CommandData == "HARD_STOP");
				}));
			}
		}
		#endregion

		#region private method

		/// <summary>
		/// チャネルツリー初期化
		/// </summary>
		private void InitChannelTree()
		{
			// Builds the channel tree of the channel sub-form for the loaded data.
			this.subChannel.InitOrChangeChannelTree_SubCh();
		}

		/// <summary>
		/// 波形初期化
		/// </summary>
		private void InitWave()
		{
			// One plot model is created for every possible panel up to WAVE_SPLIT_MAX, not only
			// for those shown, so a later split change only has to display them.
			for (int waveNo = 0; waveNo < Constant.WAVE_SPLIT_MAX; waveNo++)
			{
				WaveViewerPlotModel plot = new WaveViewerPlotModel(waveNo);
				WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo] = plot;

				plot.InitAxis(false);
				plot.InitUsageGuide();
				plot.InitCursor();
				plot.SetTraceCursor(false);

				// The PlotModel is handed to the wave sub-form after its axes, legend and cursors
				// are set up, and ResetAxis runs only after the events are attached.
				this.subWave.SetPlotModel(plot.WaveNo, plot.PlotModel);

				// イベント登録（Main←Plot）
				plot.UpdateAxisX += this.Wave_UpdateAxisX;
				plot.WaveEvent += this.Wave_WaveEvent;

				plot.ResetAxis();
			}
		}

		/// <summary>
		/// チャネル選択切替
		/// </summary>
		private void SelectChannelSwicth(string id)
		{
			// Toggles one channel's selection on the current panel, keeps the focus channel valid,
			// and rebuilds axes and series as the layout's ActionChannnelAdd flags require.
			int selectedCount = 0;
			bool isAdded = false;
			LayoutMeta.WaveObject waveData = WaveViewerViewModel.GetInstance(null).Model.LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];

			foreach (KeyValuePair<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> pair in waveData.ChannelData.ChannelDictionary)
			{
				if (pair.Value.Selected)
				{
					selectedCount++;
				}
			}

			ChannelRepository repository = WaveViewerModel.GetInstance().ChannelRepositorys;
			if (waveData.ChannelData.ChannelDictionary[id].Selected)
			{
				// 選択解除
				waveData.ChannelData.ChannelDictionary[id].Selected = false;
				// selectedCount was taken before deselecting, so a count above 1 means a selected
				// channel remains; focus moves to the first selected one in repository order. With
				// three selected and one removed, focus goes to the first of the other two.
				if (selectedCount > 1)
				{
					// 選択中の先頭チャネルにフォーカス
					ChannelTimeSeriesExperiment channel = repository.Channels.FirstOrDefault(x => waveData.ChannelData.ChannelDictionary[x.Meta._Id].Selected);
					waveData.ChannelData.FocusChannel = channel.Meta._Id;
				}
				else
				{
					waveData.ChannelData.FocusChannel = string.Empty;
				}
			}
			else
			{
				// 選択数上限
				if (selectedCount >= Constant.SELECT_CHANNEL_MAX)
				{
					// Adding is refused at SELECT_CHANNEL_MAX selected channels; nothing else
					// changes.
					MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_CHANNEL_OVER);
					return;
				}

				// 1ms未満のインターバルは選択不可
				if (WaveViewerModel.GetInstance().GetAbsoluteX(this.ViewModel.Model.CurrentWaveNo) == Constant.AxisMode.Absolute)
				{
					// Only in absolute X mode, a channel whose interval is below 0.001 seconds
					// cannot be added.
					ChannelTimeSeriesExperiment channel = repository.Channels.FirstOrDefault(x => x.Meta._Id == id);
					if (channel != null && channel.Meta._Time._Interval._Interval < 0.001)
					{
						MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_CHANNEL_LOWER_1MS);
						return;
					}
				}

				waveData.ChannelData.ChannelDictionary[id].Selected = true;
				waveData.ChannelData.FocusChannel = id;
				isAdded = true;
			}

			this.subList.SelectChannel(waveData.ChannelData.FocusChannel);
			this.subChannel.UpdateChannelCount(this.ViewModel.Model.CurrentWaveNo);

			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
			// On add: with both flags the X and Y axes are reset, with the time flag only X is
			// reset while the Y range comes from the new channel, with the value flag only Y is
			// reset, and with neither the series are refilled for the visible X range.
			if (isAdded)
			{
				if (waveData.DisplaySet.TimeAxis.ActionChannnelAdd && waveData.DisplaySet.ValueAxis.ActionChannnelAdd)
				{
					plot.InitAxisY(false);
					plot.ResetAxis(true, true, "");
				}
				else if (waveData.DisplaySet.TimeAxis.ActionChannnelAdd)
				{
					plot.InitAxisY(true);
					plot.InitYAxisLowerUpper(id);
					plot.ResetAxis(true, false, id);
				}
				else if (waveData.DisplaySet.ValueAxis.ActionChannnelAdd)
				{
					plot.InitAxisY(false);
					plot.ResetAxis(false, true, "");
				}
				else
				{
					plot.InitAxisY(true);
					plot.InitYAxisLowerUpper(id);
					plot.UpdateAllVerticalAxis(id);
					if (plot.PlotModel != null && plot.PlotModel.Axes != null)
					{
						// The first horizontal axis is taken as the X axis; its current range
						// limits the data that is refilled.
						Axis axisX = plot.PlotModel.Axes.FirstOrDefault(axis => axis.IsHorizontal());
						if (axisX != null)
						{
							plot.UpdatePlotDataSeries(axisX.Minimum, axisX.Maximum);
						}
					}
				}
			}
			else
			{
				// On removal, the Y axes are rebuilt for the remaining channels and the series
				// refilled for the visible X range.
				plot.InitAxisY(true);
				plot.UpdateAllVerticalAxis("");
				if (plot.PlotModel != null && plot.PlotModel.Axes != null)
				{
					Axis axisX = plot.PlotModel.Axes.FirstOrDefault(axis => axis.IsHorizontal());
					if (axisX != null)
					{
						plot.UpdatePlotDataSeries(axisX.Minimum, axisX.Maximum);
					}
				}
			}

			// Both the add and the remove path end by updating the plot's channel selection and
			// redrawing the panel.
			plot.SelectChannel(false);
			this.subWave.UpdatePlot(plot.WaveNo);
		}

		/// <summary>
		/// チャネルフォーカス
		/// </summary>
		private void SelectChannelFocus(string id)
		{
			// Returns early when the channel already has focus, so repeated clicks do not redraw.
			LayoutMeta.WaveObject waveData = WaveViewerViewModel.GetInstance(null).Model.LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];
			if (waveData.ChannelData.FocusChannel == id)
			{
				return;
			}

			waveData.ChannelData.FocusChannel = id;
			this.subChannel.Invalidate(true);
			this.subList.SelectChannel(id);

			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
			plot.SelectChannel(false);
			plot.PlotModel.InvalidatePlot(true);
		}

		/// <summary>
		/// チャネル色変更
		/// </summary>
		private void SelectChannelColor(string id)
		{
			// Recolours the channel's series, redraws, and lets an open power dialog pick up the
			// new colour.
			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
			plot.ChangeColor(id);
			plot.PlotModel.InvalidatePlot(true);

			// 電力計算画面が開いている場合
			if (this.dlgPowerCalc != null && this.dlgPowerCalc.IsDisposed == false)
			{
				this.dlgPowerCalc.UpdateView();
			}
		}

		/// <summary>
		/// チャネル名称・単位変更
		/// </summary>
		private void SelectChannelCaption(string id, ChannelEventArgs.PROCESS_MODE mode)
		{
			// Applies a caption or unit change to the series and Y axis and refreshes the list for
			// the channel.
			LayoutMeta.WaveObject waveData = WaveViewerViewModel.GetInstance(null).Model.LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];
			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];

			plot.ChangeCaption(id);
			plot.ResetYAxis();
			this.SubList.SelectChannel(id);

			// 凡例に表示している場合は再描画
			bool isRedraw = false;
			// A full redraw is added only when the edited item appears in the legend: the unit
			// when UsageGuideUnit is set, the name when UsageGuideChannel is set.
			if (mode == ChannelEventArgs.PROCESS_MODE.UNIT_EDIT)
			{
				if (waveData.DisplaySet.General.UsageGuideUnit)
				{
					isRedraw = true;
				}
			}
			else if (mode == ChannelEventArgs.PROCESS_MODE.CAPTION_EDIT && waveData.DisplaySet.General.UsageGuideChannel)
			{
				isRedraw = true;
			}

			if (isRedraw)
			{
				plot.PlotModel.InvalidatePlot(false);
			}
		}

		/// <summary>
		/// チャネル検索
		/// </summary>
		private void FindChannelText(string text)
		{
			// Stores the filter text and recomputes each channel's Visible flag; SelectChannelMode
			// 0 shows every match, any other mode shows only selected matches.
			int visibleCount = 0;
			LayoutMeta.WaveObject waveData = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];
			waveData.ChannelData.FilterText = text;

			if (string.IsNullOrEmpty(text))
			{
				foreach (KeyValuePair<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> pair in waveData.ChannelData.ChannelDictionary)
				{
					if (pair.Value.Visible)
					{
						visibleCount++;
					}
				}

				if (waveData.ChannelData.SelectChannelMode == 0)
				{
					// 全て表示済みの場合は何もしない
					if (visibleCount == waveData.ChannelData.ChannelDictionary.Count)
					{
						// Returns before UpdateChannelTree when every channel is already visible,
						// as nothing would change.
						return;
					}
					foreach (KeyValuePair<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> pair in waveData.ChannelData.ChannelDictionary)
					{
						pair.Value.Visible = true;
					}
				}
				else
				{
					// 選択中のチャネルのみ表示
					foreach (KeyValuePair<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> pair in waveData.ChannelData.ChannelDictionary)
					{
						pair.Value.Visible = pair.Value.Selected;
					}
				}
			}
			else
			{
				foreach (KeyValuePair<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> pair in waveData.ChannelData.ChannelDictionary)
				{
					// Matching uses string.IndexOf, which is case-sensitive; a channel whose name
					// does not contain the text is hidden in every mode.
					if (pair.Value.MetaInfo.ChannelName.IndexOf(text) < 0)
					{
						pair.Value.Visible = false;
					}
					else if (waveData.ChannelData.SelectChannelMode == 0)
					{
						pair.Value.Visible = true;
					}
					else
					{
						pair.Value.Visible = pair.Value.Selected;
					}
				}
			}

			this.subChannel.UpdateChannelTree(this.ViewModel.Model.CurrentWaveNo);
		}

		/// <summary>
		/// チャネル選択解除
		/// </summary>
		private void ResetChannel(string text)
		{
			// Clears every channel's selection on the current panel, then rebuilds the Y axis,
			// resets all axes and redraws.
			foreach (KeyValuePair<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> pair in WaveViewerModel.GetInstance().LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo].ChannelData.ChannelDictionary)
			{
				pair.Value.Selected = false;
			}
			this.subChannel.UpdateChannelCount(this.ViewModel.Model.CurrentWaveNo);

			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
			plot.InitAxisY(true);
			plot.PlotModel.ResetAllAxes();
			this.subWave.UpdatePlot(plot.WaveNo);
		}

		/// <summary>
		/// ポジションチャネル移動
		/// </summary>
		private void WavePlotMove()
		{
			// Forwards a position move to the current panel's plot model.
			WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo].ChannelPositionMove();
		}

		/// <summary>
		/// Y軸設定表示
		/// </summary>
		private void ShowYaxisSetting()
		{
			// Opens the Y axis settings through the channel sub-form.
			this.subChannel.ShowYaxisSetting();
		}

		/// <summary>
		/// 全体表示
		/// </summary>
		private void WavePlotOverallView(bool isUserAction = true)
		{
			// In logging mode the plot is reset with true, and a Y reset is requested only for a
			// user action; LoggingUpdate passes false so auto-refresh does not keep resetting Y.
			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
			if (CommandArg.GetInstance().CommandMode == CommandMode.Logging)
			{
				if (isUserAction)
				{
					plot.RequestResetAxisY();
				}
				plot.ResetPlot(true);
				this.subWave.UpdatePlot(plot.WaveNo);
				return;
			}

			// Outside logging mode the plot is reset with false and the panel redrawn.
			plot.ResetPlot(false);
			this.subWave.UpdatePlot(plot.WaveNo);
		}

		/// <summary>
		/// 太表示
		/// </summary>
		private void WavePlotChannnelBold()
		{
			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
			// Applies the bold setting stored by the highlight menu and redraws.
			plot.ChannnelBold();
			this.subWave.UpdatePlot(plot.WaveNo);
		}

		/// <summary>
		/// ロギング表示モード切替
		/// </summary>
		private void WavePlotLoggingSwitchViewMode(bool isAutoUpdate)
		{
			// Switching to auto update puts the wave sub-form back into cursor mode 0; switching
			// off changes nothing here.
			if (isAutoUpdate)
			{
				this.subWave.SelectCursorMode(0);
			}
		}

		/// <summary>
		/// イベントフォーカス
		/// </summary>
		private void SelectEventFocus(EventBase eventBase)
		{
			// Lets the current plot model highlight the given event.
			WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo].EventFocus(eventBase);
		}

		/// <summary>
		/// 解析イベント追加
		/// </summary>
		private void AnalyzeEventAdd(object tag)
		{
			// The list receives the event under the "event" key; the tag must be an AnalysisEvent,
			// as its ChannelId is read to find panels that focus that channel and redraw them.
			Dictionary<string, object> param = new Dictionary<string, object>()
			{
				{ "event", tag }
			};
			this.subList.AnalyzeEventAdd(param);

			// フォーカスチャネルのイベントを表示している波形を再描画
			AnalysisEvent analysisEvent = tag as AnalysisEvent;
			foreach (KeyValuePair<int, LayoutMeta.WaveObject> wave in WaveViewerModel.GetInstance().LayoutMeta.Wave)
			{
				if (wave.Value.ChannelData.FocusChannel == analysisEvent.ChannelId)
				{
					WaveViewerModel.GetInstance().WaveViewerPlotModels[wave.Key].PlotModel.InvalidatePlot(false);
				}
			}
		}

		/// <summary>
		/// 表示更新
		/// </summary>
		private void UpdateDisplay(bool isResetTimeAxis, bool isResetValueAxis, bool isResetTimeRelativeZeroPos, bool isResetCursor_V_ABCursor, bool isResetCursor_H_ABCursor)
		{
			// Rebuilds axes, legend and cursors for the current panel, then resets the time axis
			// if either time flag is set and the value axis if its flag is set.
			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
			plot.InitAxis(false);
			plot.InitUsageGuide();
			plot.InitCursor();
			plot.SetTraceCursor(false);
			plot.ResetAxis(isResetTimeAxis || isResetTimeRelativeZeroPos, isResetValueAxis, "");

			// After a time axis reset, the plot, the list window and the status bar are refreshed,
			// since cursor times may have changed.
			if (isResetTimeAxis || isResetTimeRelativeZeroPos)
			{
				this.subWave.UpdatePlot(this.ViewModel.Model.CurrentWaveNo);
				this.subList.UpdateWindow(string.Empty);
				this.SetStatusBar(this.ViewModel.Model.CurrentWaveNo);
			}

			if (isResetCursor_V_ABCursor || isResetCursor_H_ABCursor)
			{
				this.subList.UpdateWindow(string.Empty);
			}

			// フォーカスチャネルが選択解除されている場合は選択中の先頭チャネルにフォーカス
			LayoutMeta.WaveObject waveData = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo];
			string focusChannel = waveData.ChannelData.FocusChannel;
			// If the focus channel has been deselected, focus moves to the first selected channel
			// in repository order, or to none; SelectChannelFocus redraws, so the redraw below is
			// needed only in the other branch.
			if (!string.IsNullOrEmpty(focusChannel)
			    && waveData.ChannelData.ChannelDictionary.ContainsKey(focusChannel)
			    && !waveData.ChannelData.ChannelDictionary[focusChannel].Selected)
			{
				ChannelTimeSeriesExperiment channel = WaveViewerModel.GetInstance().ChannelRepositorys.Channels.FirstOrDefault(x => waveData.ChannelData.ChannelDictionary[x.Meta._Id].Selected);
				if (channel != null)
				{
					this.SelectChannelFocus(channel.Meta._Id);
				}
				else
				{
					this.SelectChannelFocus(string.Empty);
				}
			}
			else
			{
				plot.PlotModel.InvalidatePlot(true);
			}

			this.subChannel.UpdateChannelCount(this.ViewModel.Model.CurrentWaveNo);
		}

		/// <summary>
		/// チャネルY軸表示切替
		/// </summary>
		private void UpdateChannelAxisByChannelAxisSelection(string id, object tag)
		{
			// The tag must be a boxed bool giving the new default visibility of the channel's Y
			// axis.
			bool isVisible = (bool)tag;
			int waveNo = this.ViewModel.Model.CurrentWaveNo;
			WaveViewerModel model = WaveViewerViewModel.GetInstance(null).Model;
			// Returns without changes if the model, the layout or the plot for the current panel
			// is missing.
			if (model == null
			    || model.LayoutMeta == null
			    || model.LayoutMeta.Wave == null
			    || !model.LayoutMeta.Wave.ContainsKey(waveNo)
			    || model.WaveViewerPlotModels == null
			    || !model.WaveViewerPlotModels.ContainsKey(waveNo)
			    || model.WaveViewerPlotModels[waveNo] == null)
			{
				return;
			}

			LayoutMeta.WaveObject waveData = model.LayoutMeta.Wave[waveNo];
			WaveViewerPlotModel plot = model.WaveViewerPlotModels[waveNo];
			// After changing visibility, the series and horizontal cursors are rebound to their Y
			// axes and the axis events subscribed again before the Y axes are reset.
			plot.AxisDataManagerY.UpdateAxisDefaultVisibility(id, isVisible, waveData);
			plot.UpdateSeriesYAxisKey();
			plot.UpdateHorizontalCursorAnnotationYAxisKey();
			plot.SubscribeAxisEventY();
			plot.ResetYAxis();

			this.subChannel.UpdateChanelAxisCheckState(waveNo);
			plot.PlotModel.InvalidatePlot(true);
		}

		/// <summary>
		/// チャネルY軸情報更新
		/// </summary>
		private void UpdateChannelAxisByChannelAxisInfoUpdate(string id, object tag)
		{
			Dictionary<string, bool> param = tag as Dictionary<string, bool>;
			int waveNo = this.ViewModel.Model.CurrentWaveNo;
			WaveViewerModel model = WaveViewerViewModel.GetInstance(null).Model;
			if (model == null
			    || model.LayoutMeta == null
			    || model.LayoutMeta.Wave == null
			    || !model.LayoutMeta.Wave.ContainsKey(waveNo)
			    || model.WaveViewerPlotModels == null
			    || !model.WaveViewerPlotModels.ContainsKey(waveNo)
			    || model.WaveViewerPlotModels[waveNo] == null)
			{
				return;
			}

			// A missing tag or key counts as false; only a true value for "isLowerUpperChanged"
			// also recomputes the channel's Y range.
			bool isLowerUpperChanged = param != null && param.ContainsKey("isLowerUpperChanged") && param["isLowerUpperChanged"];

			LayoutMeta.WaveObject waveData = model.LayoutMeta.Wave[waveNo];
			WaveViewerPlotModel plot = model.WaveViewerPlotModels[waveNo];
			plot.AxisDataManagerY.UpdateAxisDefaultVisibility(waveData);
			plot.UpdateSeriesYAxisKey();
			plot.UpdateHorizontalCursorAnnotationYAxisKey();
			plot.SubscribeAxisEventY();
			plot.ResetYAxis();

			if (isLowerUpperChanged)
			{
				plot.InitYAxisLowerUpper(id);
				plot.ResetAxis(false, true, "");
			}

			this.subChannel.UpdateChannelAxisFocusState(waveNo);
			plot.PlotModel.InvalidatePlot(true);

			// If the updated channel has focus, its unit is treated as edited so the list and a
			// legend that shows units are refreshed.
			if (id == waveData.ChannelData.FocusChannel)
			{
				this.SelectChannelCaption(id, ChannelEventArgs.PROCESS_MODE.UNIT_EDIT);
			}
		}

		/// <summary>
		/// CSV出力
		/// </summary>
		private void CSVOutput()
		{
			// Opens the CSV output dialog for the current panel, modally.
			using (FormCSVOutput frm = new FormCSVOutput())
			{
				frm.WaveNo = this.ViewModel.Model.CurrentWaveNo;
				frm.ShowDialog();
			}
		}

		/// <summary>
		/// 画像出力
		/// </summary>
		private void ImageOutput()
		{
			// Opens the image output dialog for the current panel, modally.
			using (FormImageOutput frm = new FormImageOutput())
			{
				frm.WaveNo = this.ViewModel.Model.CurrentWaveNo;
				frm.ShowDialog();
			}
		}

		/// <summary>
		/// 電力演算
		/// </summary>
		private void PowerCalc()
		{
			// Created once: the dialog opens on the current panel, raises list events through
			// SubList_WaveListEvent, and gets the selected cursor's value after it is shown. Later
			// calls only show it again if hidden.
			if (this.dlgPowerCalc == null)
			{
				Constant.CursorMode cursorMode = (Constant.CursorMode)WaveViewerModel.GetInstance().LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo].CursorData.SelectCursor;
				double value = WaveViewerModel.GetInstance().GetCursorValue(
					this.ViewModel.Model.CurrentWaveNo,
					cursorMode,
					this.ViewModel.Model.GetAbsoluteX(this.ViewModel.Model.CurrentWaveNo),
					string.Empty);

				this.dlgPowerCalc = new FormPowerCalc(this);
				this.dlgPowerCalc.SelectWave(this.ViewModel.Model.CurrentWaveNo);
				this.dlgPowerCalc.WaveListEvent += this.SubList_WaveListEvent;
				this.dlgPowerCalc.Owner = this;
				this.dlgPowerCalc.Show();
				this.dlgPowerCalc.UpdateCursorValue(cursorMode, value);
				return;
			}

			if (!this.dlgPowerCalc.Visible)
			{
				this.dlgPowerCalc.Show();
			}
		}

		/// <summary>
		/// 高調波グラフ
		/// </summary>
		private void HarmonicsGraph()
		{
			// Shows the graph on first use, shows it again when hidden, and otherwise activates
			// it.
			if (this.dlgHarmonicsGraph == null)
			{
				this.dlgHarmonicsGraph = new FormHarmonicsGraph(this);
				this.dlgHarmonicsGraph.Show();
				return;
			}

			if (!this.dlgHarmonicsGraph.Visible)
			{
				this.dlgHarmonicsGraph.Show();
				return;
			}

			this.dlgHarmonicsGraph.Activate();
		}

		/// <summary>
		/// 高調波波形
		/// </summary>
		private void HarmonicsWave()
		{
			if (this.dlgHarmonicsWave == null)
			{
				this.dlgHarmonicsWave = new FormHarmonicsWave(this);
				this.dlgHarmonicsWave.Show();
				return;
			}

			if (!this.dlgHarmonicsWave.Visible)
			{
				this.dlgHarmonicsWave.Show();
				return;
			}

			this.dlgHarmonicsWave.Activate();
		}

		/// <summary>
		/// 高調波設定
		/// </summary>
		private void HarmonicsSetting()
		{
			if (this.dlgHarmonicsSetting == null)
			{
				this.dlgHarmonicsSetting = new FormHarmonicsSetting(this);
				this.dlgHarmonicsSetting.Show();
				return;
			}

			if (!this.dlgHarmonicsSetting.Visible)
			{
				this.dlgHarmonicsSetting.Show();
				return;
			}

			this.dlgHarmonicsSetting.Activate();
		}

		/// <summary>
		/// ロギング更新
		/// </summary>
		private void LoggingUpdate()
		{
			// Auto-refresh during logging: zoom reset redraws the whole view, auto new value
			// scrolls the X axis; the list follows the focus channel only in auto new value mode.
			WaveViewerPlotModel plot = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo];
			if (plot.IsZoomReset())
			{
				this.WavePlotOverallView(false);
				this.SetStatusBar(this.ViewModel.Model.CurrentWaveNo);
			}
			else if (plot.IsAutoNewValue())
			{
				plot.LoggingUpdateAxisX(false);
				this.SetStatusBar(this.ViewModel.Model.CurrentWaveNo);
			}

			if (plot.IsAutoNewValue())
			{
				this.subList.UpdateWindow(this.ViewModel.Model.LayoutMeta.Wave[this.ViewModel.Model.CurrentWaveNo].ChannelData.FocusChannel);
			}
		}

		/// <summary>
		/// ステータスバー更新
		/// </summary>
		private void SetStatusBar(int wave_no)
		{
			// Refreshes the T, A and B cursor values of the given panel in the status bar, using
			// that panel's X axis mode.
			WaveViewerModel model = WaveViewerModel.GetInstance();
			Constant.AxisMode axisMode = model.GetAbsoluteX(wave_no);

			Constant.CursorMode[] cursorModes = new Constant.CursorMode[]
			{
				Constant.CursorMode.T,
				Constant.CursorMode.A,
				Constant.CursorMode.B
			};
			foreach (Constant.CursorMode cursorMode in cursorModes)
			{
				double value = model.GetCursorValue(wave_no, cursorMode, axisMode, string.Empty);
				this.stsBar.UpdateCursorValue(wave_no, cursorMode, value);
			}
		}

		/// <summary>
		/// 帳票作成可能な時間（データ数上限から算出）
		/// </summary>
		private void GetIntervalReportLimit(ChannelMetaData metaData, out double interval, out int hours)
		{
			// The time span covered by 86400 points at the channel's interval, cut to whole hours;
			// an interval of 1 s gives 24 hours, 0.1 s gives 8640 s, 2.4 hours, shown as 2.
			interval = metaData._Time._Interval._Interval;
			TimeSpan span = TimeSpan.FromSeconds(interval * 86400d);
			hours = (int)span.TotalHours;
		}

		/// <summary>
		/// Returns true as soon as one channel name fits the harmonics pattern: at least 7
		/// characters, exactly two uppercase runs and two digit runs, the first run HU, HI or HP
		/// and the second L, P or D. "HU01L02" matches with runs HU, L and 01, 02.
		/// </summary>
		private bool IsPowerCalc()
		{
			List<ChannelMetaData> listChannelMetaData;
			// The list of all direct channels is used when present, otherwise the general channel
			// metadata list.
			if (this.ViewModel.Model.ChannelStructure.ChannelMetaDataDirectAllCh == null)
			{
				listChannelMetaData = this.ViewModel.Model.ChannelStructure.ChannelMetaData;
			}
			else
			{
				listChannelMetaData = this.ViewModel.Model.ChannelStructure.ChannelMetaDataDirectAllCh;
			}

			Regex alphabetSequence = new Regex("[A-Z]+");
			Regex numberSequence = new Regex("\\d+");
			// 高調波チャネル名の場合
			foreach (ChannelMetaData channelMetaData in listChannelMetaData)
			{
				if (channelMetaData._Name.Length >= 7)
				{
					MatchCollection matchcollectionAlphabet = alphabetSequence.Matches(channelMetaData._Name);
					MatchCollection matchcollectionNumber = numberSequence.Matches(channelMetaData._Name);
					if (matchcollectionAlphabet.Count == 2 && matchcollectionNumber.Count == 2)
					{
						if (matchcollectionAlphabet[0].Value == "HU" || matchcollectionAlphabet[0].Value == "HI" || matchcollectionAlphabet[0].Value == "HP")
						{
							if (matchcollectionAlphabet[1].Value == "L" || matchcollectionAlphabet[1].Value == "P" || matchcollectionAlphabet[1].Value == "D")
							{
								return true;
							}
						}
					}
				}
			}
			return false;

		}
		#endregion
	}
}
