/*
 * Shows, in a form docked on the left, per-wave channel details and Y-axis settings in two tabs.
 * Each tab holds one panel per wave index, created at Load and found by its position in the tab's
 * Controls. Public methods look up the panel for a wave number and forward the update to it, and
 * events from child panels are re-raised through ChannelEvent. When the model holds more than 512
 * channels, the info tab shows them in pages of 500 picked with a numeric selector, rebuilding the
 * expand-button groups for each page. Closing only hides the form, and the logging-stop button
 * asks for confirmation before raising a LOGGING_STOP event.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms.MessageBox;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;
using BRILAVEL.GENNECT.One.TimeSeries.Setting;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
	/// <summary>
	/// Channel詳細情報表示フォーム
	/// </summary>
	public partial class FormSubChannel : DockContent
    {
		/// <summary>
		/// 表示中のPage
		/// </summary>
		public enum PAGE
		{
			/// <summary>
			/// Values are used directly as tab indices, so their order must match the order
			/// tabPage1 and tabPage2 are added to tabChannel.
			/// </summary>
			CHANNEL_INFO,
			CHANNEL_AXIS_INFO
		}

		/// <summary>
		/// ロギング中か否か
		/// </summary>
		private bool loggingMode;

		/// <summary>
		/// Channelイベント
		/// </summary>
		public event ChannelEventHandler ChannelEvent;

		/// <summary>
		/// チャンネル数
		/// </summary>
		private int channelCount_SubCh;
		/// <summary>
		/// ページ分割せずに表示できる最大チャンネル数
		/// </summary>
		private int rowMax_SubCh_512 = 512;
		/// <summary>
		/// 1ページあたりのチャンネル数
		/// </summary>
		private int rowPage_SubCh_500 = 500;
		/// <summary>
		/// 指定したページ番号
		/// </summary>
		private int pageNo_SubCh;
		/// <summary>
		/// ページ数適用否か
		/// </summary>
		private bool pageUse_SubCh;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public FormSubChannel(bool loggingMode)
        {
            // Must run first so tabChannel and the paging controls exist before the selection
            // handler below touches them.
            InitializeComponent();
			// Sets the title for the initially selected tab; no wave panels exist yet, so the
			// handler returns after the paging setup without touching any panel.
			Channel_SelectedIndexChanged(this, null);
			this.loggingMode = loggingMode;
        }
		/// <summary>
		/// 伸縮ボタンパネルを追加
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		/// <param name="expandButtonPanel"></param>
		public void AddExpandButtonPanel(int wave_no, ExpandButtonPanel expandButtonPanel)
		{
			// GetInfoPanel indexes the tab's Controls by wave number, so this works only after
			// Load has added the panels and wave_no is within range.
			ChannelInfoPanel info = GetInfoPanel(wave_no);
			info.AddExpandButtonPanel(expandButtonPanel);

			// Events from the group panel bubble up through OnChannelEvent to this form's
			// subscribers.
			expandButtonPanel.ChannelEvent += ExpandButtonPanel_ChannelEvent;
		}
		/// <summary>
		/// 伸縮ボタンパネルを指定番号から全てを削除
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		public void ClearExpandButtonPanel(int wave_no)
		{
			ChannelInfoPanel info = GetInfoPanel(wave_no);
			info.ClearExpandButtonPanel();
		}
		/// <summary>
		/// Channel軸情報表示画面を更新
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		public void UpdateChannelAxisInfoPanel(int wave_no)
		{
			ChannelAxisInfoPanel panel = GetAxisPanel(wave_no);
			panel.UpdateChannelAxisInfoPanel(true);
		}
		/// <summary>
		/// カーソル値を更新
		/// </summary>
		/// <param name="cursorMode">カーソル種類</param>
		/// <param name="value">カーソル値</param>
		public void UpdateCursorValue(Constant.CursorMode cursorMode, double value)
		{
			// NaN cursor values are ignored, so panels keep their last shown value.
			if (double.IsNaN(value)) return;

			// Only the View, Cursor1 and Cursor2 modes are shown; any other mode is ignored.
			if (cursorMode == Constant.CursorMode.View || cursorMode == Constant.CursorMode.Cursor1 || cursorMode == Constant.CursorMode.Cursor2)
			{
				// Every control on this tab must be a ChannelInfoPanel or the foreach cast throws;
				// only the first visible panel, the selected wave, is updated.
				foreach (ChannelInfoPanel item in tabChannel.TabPages[(int)PAGE.CHANNEL_INFO].Controls)
				{
					if (item.Visible)
					{
						item.UpdateCursorValue(cursorMode, value);
						break;
					}
				}
			}
		}
		/// <summary>
		/// 指定番号の波形を選択
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		public void SelectWave(int wave_no)
		{
			// The loop keeps going after the match so that every other wave's panel is hidden; Tag
			// holds the boxed wave index set at Load.
			foreach (ChannelInfoPanel item in tabChannel.TabPages[(int)PAGE.CHANNEL_INFO].Controls)
			{
				if ((int)item.Tag == wave_no)
				{
					item.Visible = true;
					item.ResizePanel();
					item.UpdateChannelCount();
					continue;
				}
				else
					item.Visible = false;
			}
			foreach (ChannelAxisInfoPanel item in tabChannel.TabPages[(int)PAGE.CHANNEL_AXIS_INFO].Controls)
			{
				if ((int)item.Tag == wave_no)
				{
					item.Visible = true;
					continue;
				}
				else
					item.Visible = false;
			}
			// Switches to the info tab, which runs Channel_SelectedIndexChanged when the index
			// actually changes.
			tabChannel.SelectedIndex = (int)PAGE.CHANNEL_INFO;
		}
		/// <summary>
		/// 指定番号の波形Tree要素を更新
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		public void UpdateChannelTree(int wave_no)
		{
			foreach (ChannelInfoPanel item in tabChannel.TabPages[(int)PAGE.CHANNEL_INFO].Controls)
			{
				if ((int)item.Tag == wave_no)
				{
					item.MakeChannelTree();
					item.UpdateChannelCount();
					break;
				}
			}
		}
		/// <summary>
		/// 指定番号の波形チェックボックスをアップデート
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		public void UpdateChannelCount(int wave_no)
		{
			foreach (ChannelInfoPanel info in tabChannel.TabPages[(int)PAGE.CHANNEL_INFO].Controls)
			{
				if ((int)info.Tag == wave_no)
				{
					info.UpdateChannelCount();
					info.Invalidate(true);
					break;
				}
			}
		}
		/// <summary>
		/// 指定番号の波形チェックボックスをアップデート
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		public void UpdateChanelAxisCheckState(int wave_no)
		{
			// Needs at least as many tab pages as the largest PAGE value plus one (two here)
			// before the axis tab can be indexed.
			if (tabChannel == null
				|| tabChannel.TabPages == null
				|| tabChannel.TabPages.Count <= (int)System.Enum.GetValues(typeof(PAGE)).Cast<PAGE>().Max()
				|| tabChannel.TabPages[(int)PAGE.CHANNEL_AXIS_INFO].Controls == null)
			{
				return;
			}

			foreach (ChannelAxisInfoPanel info in tabChannel.TabPages[(int)PAGE.CHANNEL_AXIS_INFO].Controls)
			{
				if ((int)info.Tag == wave_no)
				{
					info.UpdateChannelAxisCheckState();
					info.Invalidate(true);
					break;
				}
			}
		}
		/// <summary>
		/// 指定番号の波形チェックフォーカスをアップデート
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		public void UpdateChannelAxisFocusState(int wave_no)
		{
			if (tabChannel == null
				|| tabChannel.TabPages == null
				|| tabChannel.TabPages.Count <= (int)System.Enum.GetValues(typeof(PAGE)).Cast<PAGE>().Max()
				|| tabChannel.TabPages[(int)PAGE.CHANNEL_AXIS_INFO].Controls == null)
			{
				return;
			}

			foreach (ChannelAxisInfoPanel info in tabChannel.TabPages[(int)PAGE.CHANNEL_AXIS_INFO].Controls)
			{
				if ((int)info.Tag == wave_no)
				{
					info.UpdateChannelAxisFocusState();
					info.Invalidate(true);
					break;
				}
			}
		}

		/// <summary>
		/// 指定番号の波形を入力活性無効
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		/// <param name="isEnabled">有効化フラグ</param>
		public void UpdateChannelAxisSettingEnability(int wave_no, bool isEnabled)
		{
			if (tabChannel == null
				|| tabChannel.TabPages == null
				|| tabChannel.TabPages.Count <= (int)System.Enum.GetValues(typeof(PAGE)).Cast<PAGE>().Max()
				|| tabChannel.TabPages[(int)PAGE.CHANNEL_AXIS_INFO].Controls == null)
			{
				return;
			}

			foreach (ChannelAxisInfoPanel info in tabChannel.TabPages[(int)PAGE.CHANNEL_AXIS_INFO].Controls)
			{
				if ((int)info.Tag == wave_no)
				{
					info.UpdateSettingEnability(isEnabled);
					info.Invalidate(true);
					break;
				}
			}
		}

		/// <summary>
		/// チャネル情報を表示して、Y軸設定Pageも開く
		/// </summary>
		public void ShowYaxisSetting()
		{
			// Returns early when the axis tab is already showing, leaving the selection untouched.
			if (tabChannel.SelectedIndex == (int)PAGE.CHANNEL_AXIS_INFO)
			{
				return;
			}
			tabChannel.SelectedIndex = (int)PAGE.CHANNEL_AXIS_INFO;
		}

		/// <summary>
		/// ロギング停止
		/// </summary>
		public void StopLogging(bool isStopInstrument)
		{
			// Handlers read the instrument-stop choice from this dictionary under the
			// "isStopInstrument" key.
			var tag = new Dictionary<string, object>()
			{
				{ "isStopInstrument", isStopInstrument }
			};

			// Disables the button before the event is raised so it can't be pressed again; nothing
			// in this class enables it again.
			btnLoggingStop.Enabled = false;

			// ロギング停止イベントの発行
			OnChannelEvent(new ChannelEventArgs()
			{
				Mode = ChannelEventArgs.PROCESS_MODE.LOGGING_STOP,
				Tag = tag
			});
		}


		/// <summary>
		/// ロギング停止確認ダイアログ
		/// </summary>
		/// <param name="isStopInstrument"></param>
		/// <returns></returns>
		public bool ConfirmStopLogging(out bool isStopInstrument)
		{
			// Given a value before the try so the out parameter is set on every early return.
			isStopInstrument = false;

			try
			{
				var loggingSetting = LoggingUserSetting.GetInstance();
				// The saved preference sets the checkbox's starting state.
				isStopInstrument = loggingSetting.IsStopInstrument;
				using (MessageBoxCheckable ldc
				= new MessageBoxCheckable(
					#region メッセージ・チェックボックスキャプション、情報
					//> ロギングを停止しますか？
					Properties.Resources.TS_MSG_LOGGING_CONFIRM_STOP,
					//> インフォメーション
					Properties.Resources.TS_TXT_TITLE_INFO,
					//> 計測器の計測も停止する
					Properties.Resources.TS_TXT_LOGGING_STOP_INSTRUMENTS,
					// チェックボックスの状態
					isStopInstrument 
					? MessageBoxCheckable.MessageCheckBoxState.Checked
					: MessageBoxCheckable.MessageCheckBoxState.Unchecked,
					//> OK・キャンセルボタン
					MessageBoxButtons.OKCancel,
					MessageBoxIcon.Asterisk
					#endregion メッセージ・チェックボックスキャプション、情報
					))
				{
					// Cancel returns false without saving the preference.
					if (ldc.ShowDialog(this) != DialogResult.OK)
					{
						return false;
					}
					// The user's choice is written back and saved, so the next dialog opens with
					// it.
					isStopInstrument = ldc.IsChecked;
					loggingSetting.IsStopInstrument = isStopInstrument;
					loggingSetting.Save();
				}
			}
			catch
			{
				// Any exception while loading settings, showing the dialog or saving counts as a
				// refusal, so logging is not stopped.
				return false;
			}
			
			return true;
		}

		#region プライベートメソッド

		/// <summary>
		/// Channelツリーを作成（ページ切替時は作り直し）
		/// </summary>
		public void InitOrChangeChannelTree_SubCh()
		{
			var repositorys = WaveViewerModel.GetInstance().ChannelRepositorys;
			ExpandButtonPanel panel = null;

			// Every wave index gets the same channel range from the shared repository.
			for (int wave_no = 0; wave_no < Constant.WAVE_SPLIT_MAX; wave_no++)
			{
				string title = string.Empty;
				int st = 0;
				int ed = repositorys.Channels.Count;
				// With paging on, each wave's groups are cleared first so that only the chosen
				// page is listed.
				if (pageUse_SubCh)
				{
					// ページが必要な場合、リストView全削除
					ClearExpandButtonPanel(wave_no);

					// Page range, e.g. 1200 channels: page index 1 gives st=500 and ed=1000; page
					// index 2 gives st=1000, and since 1500 is not below 1200, ed stays 1200.
					st = pageNo_SubCh * rowPage_SubCh_500;
					if (st + rowPage_SubCh_500 < repositorys.Channels.Count)
						ed = st + rowPage_SubCh_500;
				}
				for (int i = st; i < ed; i++)
				{
					var channel = repositorys.Channels[i];
					// A new group starts whenever the instrument name differs from the previous
					// channel's, so only consecutive channels of one instrument share a group.
					if (title != channel.Meta._Instrument._Name)
					{
						panel = new ExpandButtonPanel()
						{
							Title = channel.Meta._Instrument._Name,
							Expand = true
						};
						title = channel.Meta._Instrument._Name;
						AddExpandButtonPanel(wave_no, panel);
					}

					// The wave number and channel id in the Tag identify which channel this panel
					// shows.
					ChannelPanel cp = new ChannelPanel()
					{
						Tag = new Dictionary<string, object>()
						{
							{ "wave_no", wave_no },
							{ "id", channel.Meta._Id }
						},
						Visible = true
					};

					// Set on each channel panel to reduce flicker while many panels are drawn.
					EnableDoubleBuffering_SubCh(cp);
					panel.AddControl(cp);
				}
			}
		}

		/// <summary>
		/// イベント発生処理
		/// </summary>
		/// <param name="args">イベント引数</param>
		protected virtual void OnChannelEvent(ChannelEventArgs args)
		{
			ChannelEvent?.Invoke(this, args);
		}
		/// <summary>
		/// ちらつきを防ぐ対象のControlにDoubleBufferingを有効化する
		/// </summary>
		/// <param name="control">対象Control</param>
		private static void EnableDoubleBuffering_SubCh(Control control)
		{
			// DoubleBuffered is a protected Control property, so it is set through reflection with
			// the NonPublic flag.
			control.GetType().InvokeMember("DoubleBuffered",
				BindingFlags.SetProperty | BindingFlags.Instance | BindingFlags.NonPublic,
				null, control, new object[] { true });
		}
		/// <summary>
		/// ページ数変更操作イベントハンドラ
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void NumPage_SubCh_ValueChanged(object sender, EventArgs e)
		{
			// The selector is 1-based and pageNo_SubCh is 0-based; the old value is kept to skip
			// rebuilding when the page did not change.
			int pageWorkBackup = pageNo_SubCh;
			pageNo_SubCh = (int)numPage_SubCh.Value - 1;

			if (pageNo_SubCh != pageWorkBackup)
			{
				// Tree作り直し
				InitOrChangeChannelTree_SubCh();

				// Tree反映
				// ポイントを各波形の情報パネルに反映
				// 名称検索のキーワードに従い、追加表示されたTreeで再検索
				var wave_no = WaveViewerModel.GetInstance().CurrentWaveNo;
				// The rebuild above covers every wave, but only the current wave's tree and counts
				// are refreshed here.
				UpdateChannelTree(wave_no);
				// Reads the current wave's selected cursor value from the model and shows it in
				// View mode on the new tree.
				var cursorMode = (Constant.CursorMode)(WaveViewerModel.GetInstance().LayoutMeta.Wave[wave_no].CursorData.SelectCursor);
				var axisMode = WaveViewerModel.GetInstance().GetAbsoluteX(wave_no);
				var actualVal = WaveViewerModel.GetInstance().GetCursorValue(wave_no, cursorMode, axisMode);
				UpdateCursorValue(Constant.CursorMode.View, actualVal);
				var panel = GetInfoPanel(wave_no);
				// Sends the current search text with FIND_TREE so the name search runs again over
				// the newly built tree.
				OnChannelEvent(new ChannelEventArgs()
				{
					Mode = ChannelEventArgs.PROCESS_MODE.FIND_TREE,
					Tag = panel.GetSearchText()
				});
			}
		}
		/// <summary>
		/// チャンネル画面タブ変更イベントハンドラ
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Channel_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Returns when no tab is selected (index -1).
			if (tabChannel == null || tabChannel.SelectedIndex < 0) return;

			if (tabChannel.SelectedIndex == (int)PAGE.CHANNEL_INFO)
			{
				// Channel詳細情報のとき
				this.Text = Properties.Resources.TS_TXT_TITLE_CHANNEL_INFORMATION;
			}
			else if (tabChannel.SelectedIndex == (int)PAGE.CHANNEL_AXIS_INFO)
			{
				// Channel軸情報のとき
				this.Text = Properties.Resources.TS_TXT_TITLE_CHANNEL_AXIS_INFORMATION;
			}
			else
			{
				// Any tab beyond the two known pages uses its own tab text as the form title.
				this.Text = tabChannel.TabPages[tabChannel.SelectedIndex].Text;
			}

			var wave_no = WaveViewerModel.GetInstance().CurrentWaveNo;
			// 選択中のタブが測定情報なら
			if (tabChannel.SelectedIndex == (int)PAGE.CHANNEL_INFO)
			{
				// ページ数の制御をする
				var repositorys = WaveViewerModel.GetInstance().ChannelRepositorys;
				channelCount_SubCh = repositorys.Channels.Count;

				// Paging starts only above 512 channels; page count is ceil(count/500), e.g. 513
				// gives 512/500+1 = 2 and 1201 gives 1200/500+1 = 3.
				if (channelCount_SubCh > rowMax_SubCh_512)
				{
					pageUse_SubCh = true;
					labelPage_SubCh.Visible = true;
					numPage_SubCh.Visible = true;
					numPage_SubCh.Maximum 
						= (channelCount_SubCh - 1) / rowPage_SubCh_500 + 1;

					if (numPage_SubCh.Value > numPage_SubCh.Maximum)
						numPage_SubCh.Value = 0;
				}
				else
				{
					pageUse_SubCh = false;
					labelPage_SubCh.Visible = false;
					numPage_SubCh.Visible = false;
				}

				// Returns until Load has added the wave panels.
				if (tabChannel.TabPages[0].Controls == null ||
					tabChannel.TabPages[0].Controls.Count == 0) return;
				var infoPanel = GetInfoPanel(wave_no);

				// 高さの情報が更新されないので AutoScrollを無効化→サイズ調整→再度有効化
				infoPanel.AutoScroll = false;
				infoPanel.ResizePanel();
				// AutoScroll is turned back on after ResizePanel so the scroll range follows the
				// new height.
				infoPanel.AutoScroll = true;
				infoPanel.ResumeLayout();
			}   
			else if (tabChannel.SelectedIndex == (int)PAGE.CHANNEL_AXIS_INFO)
			{
				// Channel軸情報のときは、ページ数の制御を取り消す
				pageUse_SubCh = false;
				// The axis tab has no paging, so the page selector is hidden there.
				labelPage_SubCh.Visible = false;
				numPage_SubCh.Visible = false;

				// Returns until Load has added the axis panels.
				if (tabChannel.TabPages[1].Controls == null ||
								tabChannel.TabPages[1].Controls.Count == 0) return;

				// Channel情報の更新(Y軸)
				UpdateChannelAxisInfoPanel(wave_no);
			}
		}
		/// <summary>
		/// ExpandButtonPanel ChannelEvent処理(Channel情報更新時)
		/// </summary>
		/// <param name="sender">イベント発生元</param>
		/// <param name="e">イベント引数</param>
		private void ExpandButtonPanel_ChannelEvent(object sender, ChannelEventArgs e)
		{
			// Forwarded unchanged to this form's subscribers.
			OnChannelEvent(e);
		}
		/// <summary>
		/// フォームロード
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void FormSubChannel_Load(object sender, EventArgs e)
		{
			// 波形単位のタブコントロールを追加
			var channelPage = tabChannel.TabPages[(int)PAGE.CHANNEL_INFO];
			// Both tabs come from the designer; the PAGE values index them.
			var channelAxisPage = tabChannel.TabPages[(int)PAGE.CHANNEL_AXIS_INFO];
			// One info panel and one axis panel per wave; adding them in order 0..WAVE_SPLIT_MAX-1
			// keeps each panel's Controls index equal to its Tag, which GetInfoPanel and
			// GetAxisPanel rely on.
			for (int i = 0; i < Constant.WAVE_SPLIT_MAX; i++)
			{
				var info = new ChannelInfoPanel();
				var axis = new ChannelAxisInfoPanel();
				info.Dock = DockStyle.Fill;
				info.Tag = i;
				axis.Dock = DockStyle.Fill;
				axis.Tag = i;
				// Only wave 0's panels start visible; SelectWave switches them later.
				if (i == 0)
				{
					info.Visible = true;
					axis.Visible = true;
				}
				else
				{
					info.Visible = false;
					axis.Visible = false;
				}

				info.ChannelTreeEvent += ChannelInfoPanel_ChannelTreeEvent;
				axis.ChannelEvent += ChannelAxisInfoPanel_ChannelEvent;

				channelPage.Controls.Add(info);
				channelAxisPage.Controls.Add(axis);
			}

			// ロギング停止ボタンの可視性制御
			if(!loggingMode)
			{
				// Without logging mode the stop button is hidden and the tabs fill the whole form.
				btnLoggingStop.Visible = false;
				tabChannel.Dock = DockStyle.Fill;
			}
		}
		/// <summary>
		/// ChannelInfoPanel ChannelTreeEvent処理
		/// </summary>
		/// <param name="sender">イベント発生元</param>
		/// <param name="e">イベント引数</param>
		private void ChannelInfoPanel_ChannelTreeEvent(object sender, ChannelEventArgs e)
		{
			OnChannelEvent(e);
		}
		/// <summary>
		/// ChannelAxisInfoPanel ChannelEvent処理
		/// </summary>
		/// <param name="sender">イベント発生元</param>
		/// <param name="e">イベント引数</param>
		private void ChannelAxisInfoPanel_ChannelEvent(object sender, ChannelEventArgs e)
		{
			OnChannelEvent(e);
		}
		/// <summary>
		/// 指定番号のChannel情報表示画面を取得
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		/// <returns>Channel情報表示画面</returns>
		private ChannelInfoPanel GetInfoPanel(int wave_no)
		{
			// Yields null if the control at that index is not a ChannelInfoPanel, and throws if
			// wave_no is outside the Controls range.
			return tabChannel.TabPages[(int)PAGE.CHANNEL_INFO].Controls[wave_no] as ChannelInfoPanel;
		}
		/// <summary>
		/// 指定番号のChannel軸情報表示画面を取得
		/// </summary>
		/// <param name="wave_no">波形クラス番号</param>
		/// <returns>Channel軸情報表示画面</returns>
		private ChannelAxisInfoPanel GetAxisPanel(int wave_no)
		{
			return tabChannel.TabPages[(int)PAGE.CHANNEL_AXIS_INFO].Controls[wave_no] as ChannelAxisInfoPanel;
		}

		/// <summary>
		/// チャンネル情報閉じるイベントハンドラ
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void FormSubChannel_FormClosing(object sender, FormClosingEventArgs e)
		{
			// Cancelling the close keeps the form and its panels alive, so it can be shown again
			// after being hidden.
			e.Cancel = true;

			// メニューメタも合わせておいて常時状態一致させる、隠された状態からの切り戻しを可能に
			WaveViewerModel.GetInstance().LayoutMeta.Window.Display.Window.ChannelInfo
				= false;

			this.Hide();
		}
		/// <summary>
		/// ロギング停止ボタンクリックイベントハンドラ
		/// </summary>
		/// <param name="sender">イベント発生元</param>
		/// <param name="e">イベント引数</param>
		private void BtnLoggingStop_Click(object sender, EventArgs e)
		{
			// Logging stops only when the dialog was confirmed without error.
			if(ConfirmStopLogging(out bool isStopInstrument))
			{
				StopLogging(isStopInstrument);
			}
			return;
		}
		#endregion プライベートメソッド
	}
}
