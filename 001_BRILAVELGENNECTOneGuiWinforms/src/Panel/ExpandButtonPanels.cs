/*
 * Stacks child controls vertically inside one inner panel. Each visible child is left-aligned and
 * stretched to this control's client width, and hidden children take no space. ControlAdd and the
 * ExpandMode and MakeChannelTree broadcasts each pass work to the children and then end with
 * ResizePanel. ResizePanel recomputes positions and sets the inner panel's height to the total
 * height of the visible children. A resize also runs ResizePanel, with AutoScroll switched off
 * while it works.
 */
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    /// <summary>
    /// ボタン群表示用パネル
    /// </summary>
    public class ExpandButtonPanels : UserControl
    {
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// The only direct child of this control. All content goes into it, and its height grows
        /// with the content so this control can scroll.
        /// </summary>
        private System.Windows.Forms.Panel mPanel = new System.Windows.Forms.Panel();

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ExpandButtonPanels()
        {
            InitializeComponent();

            //イメージ
            //このControlを縦方向に並んだボタン配置となるPanel化する。

            this.Controls.Add(mPanel);

            //Subscribe
            this.Resize += ExpandButtonPanels_Resize;
            this.Layout += ExpandButtonPanels_Layout;
        }

        /// <summary>
        /// 子要素を内包
        /// </summary>
        /// <param name="ctrl">内包したいコントロール</param>
        public void ControlAdd(Control ctrl)
        {
            mPanel.Controls.Add(ctrl);
            ResizePanel();
        }


        /// <summary>
        /// サイズ調整。アコーディオンメニューを表示するPanelです。
        /// 対象物の表示状態で表示位置をレイアウトする
        /// </summary>
        public void ResizePanel()
        {
            
            // Running top offset for the next visible child. Example: visible children 24 and 200
            // pixels high get tops 0 and 24, and mPanel ends up 224 high.
            int Pos = 0;

            mPanel.Width = ClientSize.Width;

            // The width is updated even when there are no children. With no children the height
            // keeps its previous value.
            if (mPanel.Controls.Count == 0)
            {
                return  ;   //子要素なし
            }

            // Children are placed in the order of mPanel.Controls, which is the order ControlAdd
            // added them.
            foreach (var ctrl in mPanel.Controls)
            {
                if (((Control)ctrl).Visible)
                {
                    ((Control)ctrl).Left = 0;    //左寄せ
                    ((Control)ctrl).Top = Pos;   //詰めて表示
                    ((Control)ctrl).Width = ClientSize.Width;    //幅を合わせる

                    Pos += ((Control)ctrl).Height;
                }
            }

            mPanel.Height = Pos;
        }

        /// <summary>
        /// 内包物の展開状態制御
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="find_item"></param>
        public void ExpandMode(int mode, string find_item)
        {
            foreach (var ctl in mPanel.Controls)
            {
                // Every child must be an ExpandPanelForDataGridView. Any other control gives null
                // from the as-cast, and the call on the next line then throws.
                var pg = ctl as ExpandPanelForDataGridView;
                pg.ExpandMode(mode, find_item);
            }
            // Restacks afterwards because each child may have changed its own height.
            ResizePanel();
        }

        public void MakeChannelTree()
        {
            foreach (var ctl in mPanel.Controls)
            {
                var pg = ctl as ExpandPanelForDataGridView;
                pg.MakeChannelTree();
            }
            ResizePanel();
        }

        #region "Event Ctroller"

        private void ExpandButtonPanels_Layout(object sender, LayoutEventArgs e)
        {
            // Runs on every Layout event and switches on double buffering for this control.
            this.DoubleBuffered = true;
        }

        private void ExpandButtonPanels_Resize(object sender, EventArgs e)
        {

            //縦方向スクロールバーの表示を抑止するために自動スクロールを停止します。
            //内包物の調整後に再開します
            this.AutoScroll = false;
            // Runs with AutoScroll off so that no vertical scrollbar appears while the children
            // are being resized. AutoScroll is switched back on once sizing is done.
            ResizePanel();
            this.AutoScroll = true;
            this.ResumeLayout(); //処理終了後にレイアウトを再開
        }

        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            this.AutoScaleMode = AutoScaleMode.Font;
        }
    }
}
