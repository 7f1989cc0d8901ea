/*
 * Accordion section made of a top-docked header button and a fill-docked panel that holds stacked
 * DataGridViews. The header button is owner-drawn with a fold or expand image and the Title text.
 * The eExpand flag drives ExpandPanel, which shows or hides the inner panel. It sets this
 * control's height to the button alone, or to the button plus the panel. Load, Layout, the Expand
 * setter and button clicks all reapply ExpandPanel. A click toggles the state, repaints the header
 * and raises ExtractButtonClickEvent.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    /// <summary>
    /// アコーディオンメニュー表示用パネル
    /// </summary>
    public class ExpandPanelForDataGridView : UserControl
    {

        /// <summary>
        /// ボタンタイトル在り処 のテキスト
        /// </summary>
        [Browsable(true), Description("button title")] //DesignerにpropertysWindow表示させる
        public string Title
        {
            get => tTitle;
            set
            {
                tTitle = value;
                // Repaints the header so BtnExpand_Paint draws the new title at once.
                btnExpand.Refresh();    //再描画
            }
        }
        private string tTitle;
        private Color tRIANGLEEDGE = Color.Black;
        private Brush tRIANGLEBRUSH = Brushes.Black;

        /// <summary>
        /// 展開状態
        /// </summary>
        [Browsable(true), Description("expand")] //DesignerにpropertysWindow表示させる
        public bool Expand
        {
            get => eExpand;
            set
            {
                eExpand = value;
                // Setting the property resizes the control right away, not just on the next
                // layout.
                ExpandPanel(eExpand);
            }
        }
        private bool eExpand;

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Button btnExpand;
        private System.Windows.Forms.Panel pnlExpand;

        /// <summary>
        /// 結線抜出ボタンのClickイベント
        /// </summary>
        public event EventHandler ExtractButtonClickEvent;

        /// <summary>
        /// constructor
        /// </summary>
        public ExpandPanelForDataGridView()
        {
            InitializeComponent();
            SubscribeEvent();
        }

        #region "public method"

        /// <summary>
        /// ボタンパネルのDataGridViewを子要素として内包する
        /// </summary>
        /// <param name="ctrl"></param>
        public void AddControl(Control ctrl)
        {
            // The new control's top is the child count times its own height, which assumes every
            // grid has the same height. Example: with two 100-pixel grids already added, the third
            // goes at 200, and pnlExpand becomes 300 high.
            int p = pnlExpand.Controls.Count * ctrl.Height;
            ctrl.Top = p;
            ctrl.Width = pnlExpand.ClientRectangle.Width;
            
            pnlExpand.Controls.Add(ctrl);
            // Only the inner panel grows here. This control's own height follows when ExpandPanel
            // next runs, for example on Layout.
            pnlExpand.Height = ctrl.Bottom;
        }

        /// <summary>
        /// 内包しているDataGridViewの表示モードを変更します。
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="find_item"></param>
        public void ExpandMode(int mode, string find_item)
        {
            int p = 0;
            // The typed foreach casts every child, so the panel must hold only DataGridViews or
            // the loop throws InvalidCastException.
            foreach (System.Windows.Forms.DataGridView dgv in pnlExpand.Controls)
            {
                if (dgv.Visible)
                {
                    // Visible grids are packed from the top and hidden grids take no space.
                    // Example: grids 100, hidden and 80 pixels high get tops 0 and 100, and the
                    // total height is 180.
                    dgv.Top = p;
                    p += dgv.Height;
                }
            }
            pnlExpand.Height = p;

            // Reapplied so that this control's height matches the recalculated panel height.
            ExpandPanel(eExpand);
        }

        public void MakeChannelTree()
        {
            int h = 0;
            // Only the first grid's height counts, and an empty panel collapses to height 0.
            if (0 < pnlExpand.Controls.Count)
            {
                var dgv = pnlExpand.Controls[0] as System.Windows.Forms.DataGridView;
                h += dgv.Height;
            }
            pnlExpand.Height = h;
        }
        #endregion

        #region "private method"

        /// <summary>
        /// イベントの配線
        /// </summary>
        private void SubscribeEvent()
        {
            this.Load += ExpandPanelForDataGridView_Load;
            this.Layout += ExpandPanelForDataGridView_Layout;
            this.Resize += ExpandPanelForDataGridView_Resize;

            btnExpand.Click += BtnExpand_Click;
        }
        #endregion

        #region  "event controller"
        private void ExpandPanelForDataGridView_Load(object sender, EventArgs e)
        {
            // Double buffering is switched off for this control when it loads.
            this.DoubleBuffered = false;

            ExpandPanel(eExpand);

        }

        //オーナードローイベント
        private void BtnExpand_Paint(object sender, PaintEventArgs e)
        {
            // Only the header button is wired to this handler, so the cast holds.
            System.Windows.Forms.Button btn = (System.Windows.Forms.Button)sender;

            Rectangle rect = btn.ClientRectangle;
            //背景色

            e.Graphics.FillRectangle(new SolidBrush(btn.BackColor), rect);
            //図形描画

            int tri_size = rect.Height;
            // The icon is centred in a square as wide as the button is high, at the left edge.
            // Example: a 24-pixel button gives centre (12,12) and icon size 16, so the icon covers
            // pixels 4 to 20.
            var cx = (tri_size / 2) + rect.Left;    //正三角形の中心　x
            var cy = (tri_size / 2) + rect.Top;     //正三角形の中心　y

            tri_size = tri_size - 8;

            DrawTriangle(e.Graphics, cx, cy, tri_size);


            //文字列表示位置調整
            rect.Location = new Point(rect.Height + rect.X, rect.Y);


            //文字列描画
            using (StringFormat sf = new StringFormat())
            {
                sf.Alignment = StringAlignment.Near;                 //左寄せ
                sf.LineAlignment = StringAlignment.Center;          //行揃え

                //文字
                using (Brush tb = new SolidBrush(btn.ForeColor))
                {
                    //文字列描画
                    e.Graphics.DrawString(tTitle, btn.Font, tb, rect, sf);
                }
            }
        }

        /// <summary>
        /// オーナードローイングで描く三角形
        /// ボタンの左側に描画する三角形は正三角形
        /// </summary>
        /// <param name="g"></param>
        /// <param name="x">中心ｘ座標</param>
        /// <param name="y">中心ｙ座標</param>
        /// <param name="size"></param>
        //三角形描画メソッド
        private void DrawTriangle(Graphics g, int x, int y, int size)
        {
            Image im = null;
            // The image is chosen from eExpand at paint time, so the icon shows the current state.
            if (eExpand)
            {
                im = Properties.Resources.TRI_EXPAND;
            }
            else
            {
                im = Properties.Resources.TRI_FOLD;
            }

            // Draws a size-by-size square centred on (x, y).
            g.DrawImage(im,new Rectangle(x- size/2 ,y- size/2  ,size, size));
        }

        private void BtnExpand_Click(object sender, EventArgs e)
        {
            System.Windows.Forms.Button btn = (System.Windows.Forms.Button)sender;
            // The state is toggled before the resize and the Refresh, so the repaint shows the new
            // icon. Handlers are called after the resize is done.
            eExpand = !eExpand;
            ExpandPanel(eExpand);
            btn.Refresh();

            if (ExtractButtonClickEvent != null)
            {
                ExtractButtonClickEvent(sender, e);
            }
        }

        /// <summary>
        /// 内包物の表示制御
        /// </summary>
        /// <param name="expand"></param>
        private void ExpandPanel(bool expand)
        {
            pnlExpand.Visible = expand;

            if (expand)
            {
                // The button is docked at the top and the panel fills the rest, so the full height
                // is the sum of the two.
                this.Height = pnlExpand.Height + btnExpand.Height;
            }
            else
            {
                this.Height = btnExpand.Height;
            }
        }

        private void ExpandPanelForDataGridView_Layout(object sender, LayoutEventArgs e)
        {
            ExpandPanel(eExpand);
        }

        private void ExpandPanelForDataGridView_Resize(object sender, EventArgs e)
        {
            // Keeps each grid as wide as the inner panel whenever this control is resized.
            foreach (var ctrl in pnlExpand.Controls)
            {
                ((Control)ctrl).Width = pnlExpand.Width;
            }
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

        /// <summary>
        /// Designer layout: a 24-pixel button docked at the top and a fill-docked panel below it.
        /// The panel is added first, so the top-docked button claims its space first and the panel
        /// fills what is left.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnExpand = new System.Windows.Forms.Button();
            this.pnlExpand = new System.Windows.Forms.Panel();
            this.SuspendLayout();
            // 
            // btnExpand
            // 
            this.btnExpand.Dock = DockStyle.Top;
            this.btnExpand.Font = new Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.btnExpand.ImageAlign = ContentAlignment.MiddleLeft;
            this.btnExpand.Location = new Point(0, 0);
            this.btnExpand.Margin = new Padding(3, 4, 3, 4);
            this.btnExpand.Name = "btnExpand";
            this.btnExpand.Size = new Size(150, 24);
            this.btnExpand.TabIndex = 0;
            this.btnExpand.UseVisualStyleBackColor = false;
            this.btnExpand.Paint += new PaintEventHandler(this.BtnExpand_Paint);
            // 
            // pnlExpand
            // 
            this.pnlExpand.Dock = DockStyle.Fill;
            this.pnlExpand.Font = new Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.pnlExpand.Location = new Point(0, 24);
            this.pnlExpand.Margin = new Padding(3, 4, 3, 4);
            this.pnlExpand.Name = "pnlExpand";
            this.pnlExpand.Size = new Size(150, 176);
            this.pnlExpand.TabIndex = 1;
            // 
            // ExpandPanelForDataGridView
            // 
            this.AutoScaleDimensions = new SizeF(13F, 32F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.pnlExpand);
            this.Controls.Add(this.btnExpand);
            this.Font = new Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Margin = new Padding(3, 4, 3, 4);
            this.Name = "ExpandPanelForDataGridView";
            this.Size = new Size(150, 200);
            this.ResumeLayout(false);
        }
    }

}
