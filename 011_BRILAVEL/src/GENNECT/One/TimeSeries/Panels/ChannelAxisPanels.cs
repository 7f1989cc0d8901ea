/*
 * Stacks child controls vertically inside an inner panel that grows to their total height. The
 * user control scrolls when that panel is taller than its client area. AddControl appends a
 * control and then calls ResizePanel, which repacks the visible controls from the top by their
 * actual heights. Resizing the host runs the same repacking.
 */
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    /// <summary>
    /// チャンネルY軸,チャンネルTime軸を含むパネル
    /// </summary>
    public partial class ChannelAxisPanels : UserControl
    {
        /// <summary>
        ///　メインで使用ののパネル
        /// </summary>
        private Panel mPanel = new Panel();
        public ChannelAxisPanels()
        {
            InitializeComponent();
            this.Controls.Add(mPanel);
        }

        /// <summary>
        /// チャンネルコントロール追加
        /// </summary>
        /// <param name="ctrl">追加コントロール</param>
        /// <remarks>
        /// 既に存在する、最下層のBottom位置に追加する
        /// </remarks>
        public void AddControl(Control ctrl)
        {
            // The first position assumes every existing control has this control's height plus
            // margins. The ResizePanel call below then replaces it with a position based on the
            // real heights of the visible controls.
            int top = mPanel.Controls.Count * (ctrl.Height+ctrl.Margin.Top+ctrl.Margin.Bottom);
            ctrl.Top = top;
            ctrl.Width = mPanel.ClientRectangle.Width;
            mPanel.Controls.Add(ctrl);
            mPanel.Height = ctrl.Bottom;
            ResizePanel();
        }

        /// <summary>
        /// チャンネルY軸のパネルを取得する
        /// </summary>
        /// <param name="modelSerial"></param>
        /// <returns></returns>
        public ChannelAxisPanel GetChannelAxisPanel(string modelSerial)
        {
            ChannelAxisPanel panel = null;
            foreach(Control ctrl in mPanel.Controls)
            {
                // Returns the first ChannelAxisPanel whose ModelSerial matches, or null if none
                // matches. Other control types are skipped.
                if(!(ctrl is ChannelAxisPanel chPanel) || chPanel.ModelSerial != modelSerial)
                {
                    continue;
                }

                panel = chPanel;
                break;
            }

            return panel;
        }

        /// <summary>
        /// すべてのコントロールの削除
        /// </summary>
        public void ClearControl()
        {
            if (mPanel == null)
            {
                mPanel = new Panel();
            }
            // The inner panel is added back if the host has lost all its controls. Its child
            // controls are then removed but not disposed.
            if (this.Controls.Count == 0)
            {
                this.Controls.Add(mPanel);
            }
            mPanel.Controls.Clear();
        }

        /// <summary>
        /// コントロールのリサイズ
        /// </summary>
        /// <remarks>
        /// コントロールを上から順番に重ねる(非表示のコントロールは隙間を詰める)
        /// </remarks>
        public void ResizePanel()
        {
            // Hidden controls take no space. For example, visible heights of 99 and 120 around a
            // hidden one give tops of 0 and 99 and a panel height of 219.
            int new_top = 0;
            mPanel.Width = this.ClientSize.Width;
            if (mPanel.Controls.Count == 0)
            {
                return;
            }

            foreach(Control ctrl in mPanel.Controls)
            {
                // 個々のコントロールをリサイズ
                if (ctrl.Visible)
                {
                    ctrl.Left = 0;
                    ctrl.Top = new_top;
                    ctrl.Width = this.ClientSize.Width;
                    new_top += ctrl.Height;
                }
            }
            mPanel.Height = new_top;
        }

        private void ChannelAxisPanels_Layout(object sender, LayoutEventArgs e)
        {
            this.DoubleBuffered = true;
        }

        private void ChannelAxisPanels_Resize(object sender, EventArgs e)
        {
            // AutoScroll is turned off while the controls are repacked and then turned back on, so
            // the scroll range is recalculated for the new panel height.
            this.AutoScroll = false;
            ResizePanel();
            this.AutoScroll = true;
            this.ResumeLayout();
        }
    }

   
}
