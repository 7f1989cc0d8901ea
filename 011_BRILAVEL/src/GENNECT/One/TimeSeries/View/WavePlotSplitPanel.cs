/*
 * Hosts WAVE_SPLIT_MAX WavePlotPanel children, created in Load, and shows SplitNum of them at a
 * time as rows of equal height. The children form pages of SplitNum consecutive indices. Only the
 * page containing SelectPanel is visible, and only that panel is marked active. SplitPanel
 * recomputes sizes and visibility when SplitNum changes or the control resizes, while
 * SelectedPanel swaps the visible page. Most public methods forward to the child at index wave_no,
 * and every child's WaveEvent is re-raised as this control's WaveEvent. All of this relies on the
 * panels being the only children, in creation order.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using OxyPlot;
using OxyPlot.WindowsForms;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 波形表示部用の分割コントロール
    /// </summary>
    public partial class WavePlotSplitPanel : UserControl
    {
        /// <summary>
        /// 分割数
        /// </summary>
        int mSplitNum = 1;
        /// <summary>
        /// アクティブパネル
        /// </summary>
        int mSelectPanel;

        /// <summary>
        /// 分割数取得・設定
        /// </summary>
        public int SplitNum
        {
            get => mSplitNum;
            set
            {
                // Setting the current value skips the relayout.
                if (mSplitNum != value)
                {
                    mSplitNum = value;
                    //  パネルの分割を行う
                    SplitPanel();
                }
            }
        }
        /// <summary>
        /// 波形インデックス
        /// </summary>
        public int SelectPanel
        {
            get => mSelectPanel;
            set
            {
                // -1 is ignored, so the setter cannot clear a selection.
                if (value != -1)
                {
                    // The old index is kept so that SelectedPanel can skip work when nothing
                    // changed.
                    int iSel = mSelectPanel;
                    mSelectPanel = value;
                    //  選択状態が変更された時に処理
                    SelectedPanel(iSel, value);
                }
            }
        }

        /// <summary>
        /// 波形イベント
        /// </summary>
        public event WaveEventHandler WaveEvent;
        /// <summary>
        /// 初期化
        /// </summary>
        private void InitValues()
        {
            // This runs from Load, so any SplitNum or SelectPanel set before Load is reset to 1
            // and -1.
            mSplitNum = 1;
            mSelectPanel = -1;
        }

        /// <summary>
        /// パネル分割
        /// </summary>
        private void SplitPanel()
        {
            // Until Load adds the panels there is nothing to lay out, and Resize can fire this
            // early.
            if (Controls.Count == 0)
            {
                return;
            }
            int i;
            //  分割後のサイズを計算
            int[] iTop = new int[SplitNum];
            // Rows share the height evenly and the first rows take the remainder. For example,
            // height 322 with SplitNum 3 gives 107 remainder 1, so the rows are 108, 107 and 107.
            int iHeight = ClientSize.Height / SplitNum;
            int iPlus = ClientSize.Height % SplitNum;
            for (i = 0; i < SplitNum; i++)
            {
                iTop[i] = iHeight;
            }
            if (iPlus != 0)
            {
                for (i = 0; i < iPlus; i++)
                {
                    iTop[i]++;
                }
            }
            //  分割後に表示する場合は、表示、非表示を設定する
            int mod = Constant.WAVE_SPLIT_MAX / SplitNum;
            // SplitNum must be at least 1 because it is a divisor. Panels are laid out in pages of
            // SplitNum. If WAVE_SPLIT_MAX is not a multiple of SplitNum, panels after the last
            // full page keep their old bounds.
            for (int j = 0; j < mod; j++)
            {
                bool show = false;
                // Only the page holding the selected panel is shown. Integer division truncates
                // toward zero, so with no selection (-1) page 0 shows when SplitNum exceeds 1, but
                // no page shows when SplitNum is 1.
                if (j == mSelectPanel / SplitNum)
                {
                    show = true;
                }
                int iBase = 0;
                for (i = 0; i < SplitNum; i++)
                {
                    // Child order equals panel index. For example, SplitNum 4, page 2, row 1 gives
                    // Controls[9].
                    Control ctrl = Controls[j * SplitNum + i];
                    ctrl.Left = 0;
                    ctrl.Width = ClientRectangle.Width;
                    ctrl.Top = iBase;
                    // Subtracting 2 leaves a gap between stacked rows.
                    ctrl.Height = iTop[i] - 2;
                    ctrl.Visible = show;
                    iBase += iTop[i];
                }
            }
        }
        /// <summary>
        /// 選択状態が変更された時に処理
        /// </summary>
        /// <param name="old_panel"></param>
        /// <param name="new_panel"></param>
        private void SelectedPanel(int old_panel, int new_panel)
        {
            // Shows the page containing new_panel, hides the rest, and marks only mSelectPanel as
            // active. Layout is not recalculated here; it relies on the last SplitPanel run.
            if (old_panel == new_panel)
            {
                return;
            }
            Dictionary<int, bool> dickeys = new Dictionary<int, bool>();
            //  表示対象を表示する
            int sindex = new_panel / mSplitNum;
            // Rounds down to the first index of the page. For example, panel 6 with SplitNum 4
            // starts at 4.
            sindex *= mSplitNum;
            // The Count bound stops a partial last page from indexing past the children.
            for (int i = 0; i < mSplitNum && sindex < Controls.Count; i++)
            {
                if (!Controls[sindex].Visible)
                {
                    Controls[sindex].Visible = true;
                }
                // Marks the indices that stay visible, so the next loop hides everything else.
                dickeys[sindex] = true;
                sindex++;
            }
            //  分割対象以外は表示OFFにする
            for (int i = 0; i < Controls.Count; i++)
            {
                //  辞書に入っていない＆表示ＯＮ
                if (!dickeys.ContainsKey(i) && Controls[i].Visible)
                {
                    Controls[i].Visible = false;
                }
                //  アクティブ波形以外は非アクティブにする
                if (mSelectPanel != i)
                {
                    (Controls[i] as WavePlotPanel).SelectPanel = false;
                }

            }
            //  アクティブな波形はアクティブにする
            (Controls[mSelectPanel] as WavePlotPanel).SelectPanel = true;
        }
        /// <summary>
        /// 波形表示部
        /// </summary>
        public WavePlotSplitPanel()
        {
            // Panels are added in Load, not here, so the forwarding methods need Load to have run.
            InitializeComponent();
        }
        /// <summary>
        /// wave_no is the child's index in Controls, which equals the number it was created with in
        /// Load.
        /// </summary>
        public void SetPlotModel(int wave_no, PlotModel pModel, PlotController plotController)
        {
            (Controls[wave_no] as WavePlotPanel).SetPlotModel(pModel, plotController);
        }

        public void UpdatePlot(int wave_no)
        {
            (Controls[wave_no] as WavePlotPanel).UpdatePlot();
        }
        /// <summary>
        /// カーソルイベント処理（移動）
        /// </summary>
        /// <param name="wave_no"></param>
        /// <param name="keyValues"></param>
        public void MoveEvent(int wave_no, Dictionary<string,object> keyValues)
        {
            (Controls[wave_no] as WavePlotPanel).MoveEvent(keyValues);
        }
        /// <summary>
        /// カーソルイベント処理（コメント編集）
        /// </summary>
        /// <param name="wave_no"></param>
        /// <param name="keyValues"></param>
        public void CommentEditEvent(int wave_no, Dictionary<string, object> keyValues)
        {
            (Controls[wave_no] as WavePlotPanel).CommentEditEvent(keyValues);
        }
        /// <summary>
        /// カーソリイベント処理（A/B移動）
        /// </summary>
        /// <param name="wave_no"></param>
        /// <param name="keyValues"></param>
        public void MoveCursorABEvent(int wave_no, Dictionary<string, object> keyValues)
        {
            (Controls[wave_no] as WavePlotPanel).MoveCursorABEvent(keyValues);
        }
        /// <summary>
        /// カーソルイベント処理（削除）
        /// </summary>
        /// <param name="wave_no"></param>
        /// <param name="keyValues"></param>
        public void DeleteCursorEvent(int wave_no, Dictionary<string, List<EventBase>> keyValues)
        {
            (Controls[wave_no] as WavePlotPanel).DeleteCursorEvent(keyValues);
        }
        /// <summary>
        /// カーソル処理（フォーカス移動）
        /// </summary>
        /// <param name="wave_no"></param>
        /// <param name="eventBase"></param>
        public void EventFocus(int wave_no, EventBase eventBase)
        {
            (Controls[wave_no] as WavePlotPanel).EventFocus(eventBase);
        }
        /// <summary>
        /// フラグ描画
        /// </summary>
        /// <param name="wave_no"></param>
        /// <param name="value"></param>
        public void SetFlag(int wave_no, double value)
        {
            (Controls[wave_no] as WavePlotPanel).SetFlag(value);
        }
        /// <summary>
        /// タイトル設定
        /// </summary>
        /// <param name="wave_no"></param>
        /// <param name="title"></param>
        public void SetWaveTitle(int wave_no, string title)
        {
            (Controls[wave_no] as WavePlotPanel).WaveTitle = title;
        }
        /// <summary>
        /// 上位に通知
        /// </summary>
        /// <param name="args"></param>
        protected virtual void OnWaveEvent(WaveEventArgs args)
        {
            // Raised with this control as the sender, not the child panel.
            WaveEvent?.Invoke(this, args);
        }

        /// <summary>
        /// サイズ変更された時に処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void WavePlotSplitPanel_Resize(object sender, EventArgs e)
        {
            //  パネルの分割を行う
            SplitPanel();
        }
        /// <summary>
        /// Creates WAVE_SPLIT_MAX panels in index order and routes each panel's WaveEvent upward.
        /// Sizes are applied later by SplitPanel, on Resize or a SplitNum change.
        /// </summary>
        private void WavePlotSplitPanel_Load(object sender, EventArgs e)
        {
            // 初期化
            InitValues();
            //  波形表示部１６分
            for (int i = 0; i < Constant.WAVE_SPLIT_MAX; i++)
            {
                WavePlotPanel new_control = new WavePlotPanel(i);
                new_control.WaveEvent += WavePlotPanel_WaveEvent;
                Controls.Add(new_control);
            }
        }

        private void WavePlotPanel_WaveEvent(object sender, WaveEventArgs e)
        {
            OnWaveEvent(e);
        }
    }
}
