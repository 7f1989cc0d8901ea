/*
 * Hosts the channel list of one wave, whose number is held in Tag as a boxed int. The list has a
 * search box, a select-mode toggle, a release-all button, a selected-count label and a
 * cursor-value label. User actions become ChannelTreeEvent notifications. FIND_TREE or
 * RESET_CHANNEL is the mode, and the current search text is carried in Tag. ChannelEvent from
 * ebpChannelPanel is forwarded unchanged. Callers add panels, refresh the count and cursor text,
 * and restore the saved filter text through the public methods.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using System.Drawing;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// チャンネル情報パネル
    /// </summary>
    public partial class ChannelInfoPanel : UserControl
    {
        #region 変数

        /// <summary>
        /// GetCurrentValueString indexes this map. A CursorMode other than DISPLAY, A or B throws
        /// KeyNotFoundException.
        /// </summary>
        private Dictionary<CursorMode, string> cursorName = new Dictionary<CursorMode, string>()
        {
            { CursorMode.DISPLAY, Properties.Resources.TS_TXT_COMMON_CURSOR_TRACE},
            { CursorMode.A, Properties.Resources.TS_TXT_COMMON_CURSOR_TRACE_A},
            { CursorMode.B, Properties.Resources.TS_TXT_COMMON_CURSOR_TRACE_B}
        };

        #endregion

        #region プロパティ
        /// <summary>
        /// ViewModel
        /// </summary>
        public WaveViewerViewModel ViewModel { get { return WaveViewerViewModel.GetInstance(); } }

        #region イベントハンドラー

        /// <summary>
        /// Channelイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public event ChannelEventHandler ChannelEvent;

        /// <summary>
        /// ChannelTreeイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public event ChannelEventHandler ChannelTreeEvent;

        #endregion イベントハンドラー
        #endregion

        #region 関数

        public ChannelInfoPanel()
        {
            InitializeComponent();
        }

        /// <summary>
        /// 拡張ボタンパネルの追加
        /// </summary>
        /// <param name="expandButtonPanel">拡張ボタンパネル</param>
        public void AddExpandButtonPanel(ExpandButtonPanel expandButtonPanel)
        {
            // The wave number is copied down each time, so the container always carries this
            // panel's Tag.
            ebpChannelPanel.Tag = this.Tag;
            ebpChannelPanel.ControlAdd(expandButtonPanel);
            // Removing before adding keeps exactly one subscription, however often this runs.
            ebpChannelPanel.ChannelEvent -= ChannelPanel_ChannelEvent;
            ebpChannelPanel.ChannelEvent += ChannelPanel_ChannelEvent;
            // This handler is attached once per added panel, so each panel's extract button
            // triggers a re-expand.
            expandButtonPanel.ExtractButtonClickEvent += P_ExtractButtonClickEvent;
        }

        /// <summary>
        /// 拡張ボタンパネルの全削除
        /// </summary>
        public void ClearExpandButtonPanel()
        {
            ebpChannelPanel.Tag = this.Tag;
            ebpChannelPanel.ControlClear();
            ebpChannelPanel.ChannelEvent -= ChannelPanel_ChannelEvent;
            ebpChannelPanel.ChannelEvent += ChannelPanel_ChannelEvent;
        }

        /// <summary>
        ///カーソル値の更新
        /// </summary>
        public void UpdateCursorValue(CursorMode cursorMode, double value)
        {
            int wave_no = (int)Tag;
            // The child panels are updated on the calling thread. Only the label below is
            // marshalled.
            ebpChannelPanel.UpdateCursorValue(value);
            // Control.Invoke runs the label update on the UI thread and blocks until it finishes.
            // It throws if the control's handle has not been created yet.
            this.Invoke(new MethodInvoker(() =>
            {
                lblCursorValue.Text = GetCurrentValueString(cursorMode, value);
            }));
        }

        /// <summary>
        ///チャンネル状態の更新
        /// </summary>
        public void UpdateChannel(ChannelEventArgs e)
        {
            int wave_no = (int)Tag;
            // A channel change only leads to a recount of selected channels.
            UpdatePlot(wave_no);
        }

        /// <summary>
        /// チャンネル数表示の更新
        /// </summary>
        public void UpdateChannelCount()
        {
            int wave_no = (int)Tag;
            Dictionary<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> cdict = WaveViewerModel.GetInstance().LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary;
            int chekced_count = 0;

            foreach (KeyValuePair<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> item in cdict)
            {
                if (item.Value.Selected)
                {
                    chekced_count++;
                }
            }

            // The count and a fixed 32 are the two format arguments. For example, 5 selected
            // channels gives Format(text, 5, 32).
            lblSelectCountInfo.Text = string.Format(Properties.Resources.TS_TXT_FORMAT_CHANNNEL_SELECT, chekced_count, 32);
        }

        /// <summary>
        /// ChannelControlの更新
        /// </summary>
        public void MakeChannelTree()
        {
            ebpChannelPanel.MakeChannelTree();
        }

        /// <summary>
        /// パネルのリサイズ
        /// </summary>
        public void ResizePanel()
        {
            int wave_no = (int)Tag;
            // Restoring the saved filter text raises TextChanged when the text differs, which
            // sends a FIND_TREE event with that text.
            tbxSearch.Text = WaveViewerModel.GetInstance().LayoutMeta.Wave[wave_no].ChannelData.FilterText;
            ebpChannelPanel.ResizePanel();
        }

        /// <summary>
        ///検索ボックスの値
        /// </summary>
        public string GetSearchText()
        {
            return tbxSearch.Text;
        }

        #region イベントレイズ

        /// <summary>
        /// Channel変更イベントレイズ
        /// </summary>
        /// <param name="args"></param>
        protected virtual void OnChannelEvent(ChannelEventArgs args)
        {
            if (ChannelEvent != null)
                ChannelEvent.Invoke(this, args);
        }

        /// <summary>
        /// ChannelTree変更イベントレイズ
        /// </summary>
        /// <param name="args"></param>
        protected virtual void OnChannelTreeEvent(ChannelEventArgs args)
        {
            if (ChannelTreeEvent != null)
                ChannelTreeEvent.Invoke(this, args);
        }

        #endregion

        #region プライベート関数

        /// <summary>
        /// プロット表示の更新
        /// </summary>
        /// <param name="wave_no"></param>
        private void UpdatePlot(int wave_no)
        {
            UpdateChannelCount();
        }

        /// <summary>
        /// 現在値文字列の取得
        /// </summary>
        /// <param name="cursorMode"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        private string GetCurrentValueString(CursorMode cursorMode, double value)
        {
            string val;
            double interval = WaveViewerModel.GetInstance().MinInterval;
            val = ViewModel.Model.GetTimeValue((int)Tag, value, interval, true);
            // The result is two lines: a header naming the cursor, then the time string. The time
            // string comes from the model, using the smallest interval and the cursor value.
            val = string.Format(Properties.Resources.TS_TXT_FORMAT_CURSOR_VALUE, cursorName[cursorMode]) + CommonUtility.CrLfStr + val;

            return val;
        }
        #endregion

        #endregion

        #region イベントハンドラー
        private void ChannelPanel_ChannelEvent(object sender, ChannelEventArgs e)
        {
            OnChannelEvent(e);
        }

        private void ChannelPanel_ChannelTreeEvent(object sender, ChannelEventArgs e)
        {
            OnChannelTreeEvent(e);
        }

        #endregion

        private void ChannelInfoPanel_Load(object sender, System.EventArgs e)
        {
            int wave_no = (int)Tag;
            // The key filter is attached on Load, not in InitializeComponent.
            tbxSearch.KeyPress += TbxSearch_KeyPress;
        }

        private void P_ExtractButtonClickEvent(object sender, System.EventArgs e)
        {
            // Filter text and select mode come from the wave at ViewModel.Model.CurrentWaveNo. The
            // panels are then expanded under that mode and laid out again.
            LayoutMeta.WaveObject wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[ViewModel.Model.CurrentWaveNo];
            string filterText = wave.ChannelData.FilterText;
            int selectChannelMode = wave.ChannelData.SelectChannelMode;
            ebpChannelPanel.ExpandMode(selectChannelMode, filterText);
            ebpChannelPanel.ResizePanel();
        }

        private void ChannelInfoPanel_Resize(object sender, System.EventArgs e)
        {
            ebpChannelPanel.ResizePanel();
        }

        private void BtnDisplaySwitch_Click(object sender, System.EventArgs e)
        {
            LayoutMeta.WaveObject.ChannelDataObject channel_data = WaveViewerModel.GetInstance().LayoutMeta.Wave[(int)Tag].ChannelData;
            // Toggles the mode between 0 and 1: 0→1, 1→0. Any other stored value maps to its
            // parity flipped, for example 2→1.
            channel_data.SelectChannelMode = (channel_data.SelectChannelMode + 1) & 0x01;

            // The button image shows the new mode: ABLE for 1, DISABLE for 0.
            if (channel_data.SelectChannelMode == 1)
            {
                btnDisplaySwitch.Image = Properties.Resources.CHECK_NARROW_DOWN_ABLE;
            }
            else
            {
                btnDisplaySwitch.Image = Properties.Resources.CHECK_NARROW_DOWN_DISABLE;
            }
            // The tree is searched again with the current text so that the new mode takes effect.
            OnChannelTreeEvent(new ChannelEventArgs()
            {
                Mode = ChannelEventArgs.PROCESS_MODE.FIND_TREE,
                Tag = tbxSearch.Text,
            });
        }

        private void BtnAllRelease_Click(object sender, System.EventArgs e)
        {
            // The current search text travels with the reset request.
            OnChannelTreeEvent(new ChannelEventArgs()
            {
                Mode = ChannelEventArgs.PROCESS_MODE.RESET_CHANNEL,
                Tag = tbxSearch.Text,
            });
        }

        private void TbxSearch_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only applies while the box is empty. A half-width or full-width space typed as the
            // first character is swallowed, so typed text cannot start with a space.
            if (string.IsNullOrEmpty(tbxSearch.Text))
            {
                if (e.KeyChar == ' ' || e.KeyChar == '　')
                {
                    e.Handled = true;
                }
            }
        }

        private void TbxSearch_TextChanged(object sender, System.EventArgs e)
        {
            // Every text change, whether typed or set in code, raises a FIND_TREE search.
            OnChannelTreeEvent(new ChannelEventArgs()
            {
                Mode = ChannelEventArgs.PROCESS_MODE.FIND_TREE,
                Tag = tbxSearch.Text,
            });
        }
    }
}
