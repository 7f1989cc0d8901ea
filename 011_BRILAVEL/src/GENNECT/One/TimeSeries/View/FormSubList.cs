/*
 * Hosts five list panels as tabs in a dockable window and forwards selection, cursor and update
 * calls from the owner to them. The public Select and Update methods pass the wave number, channel
 * ID or cursor position to each panel. They skip the event, waveform and statistics panels when
 * CommandArg reports command mode, because the constructor removes those tabs. Wave list events
 * from the event and waveform panels are re-raised as this form's own WaveListEvent. Tab icons
 * come from an image list whose keys 0–4 end in ABLE and 5–9 in DISABLE for the same five tab
 * kinds. On each tab change, the selected tab's icon is swapped to its ABLE entry.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;
using BRILAVEL.GENNECT.One.TimeSeries.Common;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class FormSubList : DockContent
    {
        public FormSubList()
        {
            InitializeComponent();
            // Run the tab-change handler once by hand so the window title and tab icons match the
            // initially selected tab; e is passed as null, which the handler does not read.
            this.ListMeasuredValues_SelectedIndexChanged(this, null);
            eventListPanel.WaveListEvent += new WaveListEventHandler(this.EventListPanel_WaveListEvent);
            waveFormPanel.WaveListEvent += new WaveListEventHandler(this.EventListPanel_WaveListEvent);
            // コマンドモード時はサーチ機能とイベントリスト機能を削除
            if (CommandArg.GetInstance().CommandMode == CommandMode.Command)
            {
                // In command mode only the measured value page and the AB cursor page stay, at
                // positions 0 and 1; the removed panels still exist and still receive
                // SelectCursorPos calls.
                this.tabListMeasuredValues.TabPages.Remove(tabMeasuredValues2);
                this.tabListMeasuredValues.TabPages.Remove(tabMeasuredValues3);
                this.tabListMeasuredValues.TabPages.Remove(tabMeasuredValues4);

                // タブ表示
                for(int i=0; i < this.tabListMeasuredValues.TabCount; i++)
                {
                    // The earlier handler call ran with all five pages present, so icons are
                    // recomputed for the new positions: position 0 gets 5
                    // (MEASURE_DATA_LIST_DISABLE) and position 1 gets 8 + 1 = 9
                    // (AB_CURSOR_LIST_DISABLE).
                    if (i == 0)
                    {
                        this.tabListMeasuredValues.TabPages[i].ImageIndex = 5 + i;
                    }
                    else
                    {
                        this.tabListMeasuredValues.TabPages[i].ImageIndex = 8 + i;
                    }
                }
                // The selected tab then gets its ABLE icon: position 0 gets 0, and position 1 maps
                // to 1 + 3 = 4, AB_CURSOR_LIST_ABLE.
                if (this.tabListMeasuredValues.SelectedIndex == 0)
                {
                    this.tabListMeasuredValues.TabPages[this.tabListMeasuredValues.SelectedIndex].ImageIndex = this.tabListMeasuredValues.SelectedIndex;
                }
                else
                {
                    this.tabListMeasuredValues.TabPages[this.tabListMeasuredValues.SelectedIndex].ImageIndex = this.tabListMeasuredValues.SelectedIndex + 3;
                }
            }
        }

        /// <summary>
        /// 波形を選択します。
        /// </summary>
        /// <param name="wave_no">波形番号</param>
        public void SelectWave(int wave_no)
        {
            listMeasuredValues.SetWaveNo(wave_no);
            listABcursorValuesPanel.SetWaveNo(wave_no);
            // The other three panels are updated only outside command mode, matching the tabs that
            // remain visible.
            if (CommandArg.GetInstance().CommandMode != CommandMode.Command)
            {
                eventListPanel.SetWaveNo(wave_no);
                waveFormPanel.SetWaveNo(wave_no);
                statisticalAnalysisPanel.SetWaveNo(wave_no);
            }
        }

        /// <summary>
        /// チャンネルを選択します。
        /// </summary>
        /// <param name="id">チャネルID</param>
        public void SelectChannel(string id)
        {
            listMeasuredValues.SelectChannel(id, false);
            listABcursorValuesPanel.SelectChannel(id, false);
            if (CommandArg.GetInstance().CommandMode != CommandMode.Command)
            {
                eventListPanel.SelectChannel(id);
                waveFormPanel.SelectChannel(id);
                statisticalAnalysisPanel.SelectChannel(id);
            }
        }

        /// <summary>
        /// カーソルを切り替えます。
        /// </summary>
        /// <param name="cursorMode">カーソルモード</param>
        /// <param name="pos">カーソル位置</param>
        public void SelectCursorPos(CursorMode cursorMode, double pos)
        {
            // Only the S, A and B cursor modes reach the two list panels; the waveform and
            // statistics panels receive every mode, in command mode as well.
            if (cursorMode == CursorMode.S || cursorMode == CursorMode.A || cursorMode == CursorMode.B)
            {
                listMeasuredValues.SelectCursorPos(pos);
                listABcursorValuesPanel.SelectCursorPos(pos, cursorMode);
            }
            waveFormPanel.SelectCursorPos(cursorMode, pos);
            statisticalAnalysisPanel.SelectCursorPos(cursorMode, pos);
        }

        /// <summary>
        /// ウィンドウを更新します。
        /// </summary>
        /// <param name="id">チャネルID</param>
        public void UpdateWindow(string id)
        {
            // Outside command mode four panels refresh themselves and the channel ID is not used;
            // the statistics panel is not refreshed here.
            if (CommandArg.GetInstance().CommandMode != CommandMode.Command)
            {
                listMeasuredValues.UpdateWindow();
                eventListPanel.UpdateList();
                listABcursorValuesPanel.UpdateWindow();
                waveFormPanel.UpdateWindow();
            }
            else
            {
                // In command mode an empty ID does nothing; otherwise both lists select the
                // channel with the flag true, and the AB cursor list is refreshed only when it is
                // the shown tab, which is position 1 after the constructor's removals.
                if (id != string.Empty)
                {
                    listMeasuredValues.SelectChannel(id, true);
                    listABcursorValuesPanel.SelectChannel(id, true);
                    if (this.tabListMeasuredValues.SelectedIndex == 1)
                    {
                        this.listABcursorValuesPanel.UpdateWindow();
                    }
                }
            }
        }

        /// <summary>
        /// 任意イベントの追加処理
        /// </summary>
        /// <param name="keyValues">パラメータ</param>
        public void ArbitralAdd(Dictionary<string, object> keyValues)
        {
            // This and the three methods below only forward to the event list panel, with no
            // command mode check even though its tab is removed in that mode.
            eventListPanel.ArbitralAdd(keyValues);
        }

        /// <summary>
        /// 任意イベントの削除処理
        /// </summary>
        /// <param name="listValues">パラメータ</param>
        public void ArbitralDel(List<ArbitralEvent> listValues)
        {
            eventListPanel.ArbitralDel(listValues);
        }

        /// <summary>
        /// 任意イベントの変更処理
        /// </summary>
        /// <param name="keyValues">パラメータ</param>
        public void ArbitralEdit(Dictionary<string, object> keyValues)
        {
            eventListPanel.ArbitralEdit(keyValues);
        }
        /// <summary>
        /// 検索イベントを追加する
        /// </summary>
        /// <param name="keyValues">パラメータ</param>
        public void AnalyzeEventAdd(Dictionary<string, object> keyValues)
        {
            eventListPanel.AnalyzeEventAdd(keyValues);
        }

        // デリゲート呼出すメソッドの宣言
        public event WaveListEventHandler WaveListEvent;
        /// <summary>
        /// 波形リスト変更イベント
        /// </summary>
        /// <param name="waveListEventArgs">イベント引数</param>
        private void OnWaveListEvent(WaveListEventArgs waveListEventArgs)
        {
            // null でないことを確認
            if (WaveListEvent != null)
            {
                // 自分から WaveListEvent() メソッドを実行
                this.WaveListEvent(this, waveListEventArgs);
            }
        }

        /// <summary>
        /// 波形リスト変更イベント処理(子フォーム)
        /// </summary>
        /// <param name="e">イベント引数</param>
        private void EventListPanel_WaveListEvent(object sender, WaveListEventArgs e)
        {
            // Re-raise through this form so subscribers see this form as sender rather than the
            // child panel; the event arguments pass through unchanged.
            OnWaveListEvent(e);
        }

        /// <summary>
        /// リストタブ変更時処理
        /// </summary>
        /// <param name="sender">イベント送信元</param>
        /// <param name="e">イベント引数</param>
        private void ListMeasuredValues_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // The window title follows the selected tab's text.
            this.Text = tabListMeasuredValues.TabPages[tabListMeasuredValues.SelectedIndex].Text;
            
            // GENNECT Oneは専用の画像リソースを使用
            if (CommandArg.GetInstance().CommandMode == CommandMode.Command)
            {
                // タブ表示
                for (int i = 0; i < this.tabListMeasuredValues.TabCount; i++)
                {
                    // Same mapping as in the constructor for the two command mode tabs: DISABLE
                    // icons 5 and 9, then the selected tab gets 0 or 4.
                    if (i == 0)
                    {
                        this.tabListMeasuredValues.TabPages[i].ImageIndex = 5 + i;
                    }
                    else
                    {
                        this.tabListMeasuredValues.TabPages[i].ImageIndex = 8 + i;
                    }
                }
                if (this.tabListMeasuredValues.SelectedIndex == 0)
                {
                    this.tabListMeasuredValues.TabPages[this.tabListMeasuredValues.SelectedIndex].ImageIndex = this.tabListMeasuredValues.SelectedIndex;
                }
                else
                {
                    this.tabListMeasuredValues.TabPages[this.tabListMeasuredValues.SelectedIndex].ImageIndex = this.tabListMeasuredValues.SelectedIndex + 3;
                }
            }
            else
            {
                // タブ表示
                for (int i = 0; i < this.tabListMeasuredValues.TabCount; i++)
                {
                    // Every tab first gets its DISABLE icon at 5 + i, then the selected one gets
                    // the ABLE icon whose index equals its position; for example, selecting
                    // position 2 gives icons 5, 6, 2, 8, 9.
                    this.tabListMeasuredValues.TabPages[i].ImageIndex = 5 + i;
                }
                this.tabListMeasuredValues.TabPages[this.tabListMeasuredValues.SelectedIndex].ImageIndex = this.tabListMeasuredValues.SelectedIndex;
            }
        }

        /// <summary>
        /// 画面終了イベント処理
        /// </summary>
        /// <param name="sender">イベント送信元</param>
        /// <param name="e">イベント引数</param>
        private void FormSubList_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing is cancelled so the form instance and its panels are kept; the layout flag
            // records the list window as not shown and the form is only hidden.
            e.Cancel = true;
            WaveViewerModel.GetInstance().LayoutMeta.Window.Display.Window.List = false;
            this.Hide();
        }
    }
}
