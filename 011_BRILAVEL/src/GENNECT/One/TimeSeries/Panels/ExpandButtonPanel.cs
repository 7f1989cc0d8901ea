/*
 * A collapsible section: a header button toggles a panel of ChannelPanel rows stacked one under
 * another. The control's own height is recomputed by ExpandPanel from the expand flag, the header
 * height and the row panel's height, which AddControl, ExpandMode and MakeChannelTree set by
 * restacking the visible rows from the top. Cursor positions are pushed down to every row, and
 * channel events raised by the rows are re-raised from this control.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public class ExpandButtonPanel : UserControl
    {
        #region 変数

        private string tTitle;
        /// <summary>
        /// Starts expanded; decides both whether the row panel is shown and which triangle image
        /// the header paints.
        /// </summary>
        private bool eExpand = true;

        private Color tRIANGLEEDGE = Color.Black;
        private Brush tRIANGLEBRUSH = Brushes.Black;

        private IContainer components = null;
        private Button btnExpand;
        private Panel pnlExpand;

        #endregion

        #region プロパティ

        [Browsable(true), Description("button title")]
        public string Title
        {
            get
            {
                return this.tTitle;
            }
            set
            {
                // The header is custom painted, so the button is refreshed to redraw the new text
                // at once.
                this.tTitle = value;
                this.btnExpand.Text = value;
                this.btnExpand.Refresh();
            }
        }

        [Browsable(true), Description("expand")]
        public bool Expand
        {
            get
            {
                return this.eExpand;
            }
            set
            {
                // Applying the new state resizes the control immediately instead of waiting for a
                // click or layout pass.
                this.eExpand = value;
                ExpandPanel(this.eExpand);
            }
        }

        #endregion

        #region イベント

        /// <summary>
        /// Raised after the header has toggled and resized, with the button as sender.
        /// </summary>
        public event EventHandler ExtractButtonClickEvent;

        public event ChannelEventHandler ChannelEvent;

        #endregion

        #region 初期処理

        public ExpandButtonPanel()
        {
            InitializeComponent();
        }
        #endregion

        /// <summary>
        /// ctrl must be a ChannelPanel, since the cast after it is added throws otherwise. Rows are
        /// placed at count times the new row's height, e.g. with three rows already present and a
        /// height of 20 the new row goes to top 60 and the panel becomes 80 high, which assumes
        /// every row has the same height.
        /// </summary>
        public void AddControl(Control ctrl)
        {
            int top = this.pnlExpand.Controls.Count * ctrl.Height;
            ctrl.Top = top;
            ctrl.Width = this.pnlExpand.ClientRectangle.Width;
            this.pnlExpand.Controls.Add(ctrl);
            this.pnlExpand.Height = ctrl.Bottom;
            ((ChannelPanel)ctrl).ChannelEvent += ExpandButtonPanel_ChannelEvent;

        }

        /// <summary>
        /// Mode 0 reveals hidden rows, either all of them or, with a search term, only those
        /// matching it; rows already visible stay visible even if they do not match. Any other mode
        /// hides unselected rows and, with a search term, selected rows that do not match. Visible
        /// rows are then restacked from top 0 and the panel is sized to fit.
        /// </summary>
        public void ExpandMode(int mode, string find_item)
        {
            int top = 0;

            foreach (Control item in this.pnlExpand.Controls)
            {
                ChannelPanel ctrl = item as ChannelPanel;

                if (mode == 0)
                {
                    if (!ctrl.Visible)
                    {
                        if (string.IsNullOrEmpty(find_item))
                        {
                            ctrl.Visible = true;
                        }
                        else
                        {
                            if (ctrl.IsFindItem(find_item))
                            {
                                ctrl.Visible = true;
                            }
                        }
                    }
                }
                else
                {
                    if (!ctrl.ChannelSelect)
                    {
                        ctrl.Visible = false;
                    }
                    else
                    {
                        if (!string.IsNullOrEmpty(find_item))
                        {
                            if (!ctrl.IsFindItem(find_item))
                            {
                                ctrl.Visible = false;
                            }
                        }
                    }
                }

                // Hidden rows keep their old Top and take no space; each visible row is placed
                // directly under the previous one.
                if (ctrl.Visible)
                {
                    item.Top = top;
                    top += item.Height;
                }
            }

            this.pnlExpand.Height = top;
            // Re-applies the current expand state so the control's height follows the new panel
            // height.
            ExpandPanel(eExpand);
        }

        /// <summary>
        /// Each row's visibility is taken from its ChannelVisible flag and the visible rows are
        /// restacked; unlike ExpandMode, this does not call ExpandPanel itself.
        /// </summary>
        public void MakeChannelTree()
        {
            int top = 0;

            foreach (Control item in this.pnlExpand.Controls)
            {
                bool visible = ((ChannelPanel)item).ChannelVisible;
                ((ChannelPanel)item).Visible = visible;

                if (((ChannelPanel)item).Visible == true)
                {
                    item.Top = top;
                    top += item.Height;
                }
            }
            this.pnlExpand.Height = top;
        }

        public void UpdateCursorValue(double cursor_pos)
        {
            foreach (Control ctrl in this.pnlExpand.Controls)
            {
                // Each row gets the position first and then refreshes its shown value, so the
                // update reads the new position.
                ChannelPanel panel = (ChannelPanel)ctrl;
                panel.SetCursorValue(cursor_pos);
                panel.UpdateCursorValue();
            }
        }

        /// <summary>
        /// Re-raises with this control as sender, so subscribers see the section rather than the
        /// row that fired.
        /// </summary>
        protected virtual void OnChannelEvent(ChannelEventArgs args)
        {
            if ((object)ChannelEvent != null)
            {
                ChannelEvent(this, args);
            }
        }

        #region Control Event
        private void ExpandButtonPanel_Load(object sender, EventArgs e)
        {
            // The control is sized from the expand state once it loads, before the user can click
            // the header.
            this.DoubleBuffered = false;
            ExpandPanel(eExpand);
        }

        /// <summary>
        /// Paints the whole header itself: background, a triangle in a square as tall as the
        /// button, and the title beside it. For a 25-pixel-high button the triangle centre is
        /// (12,12) and its size 17, so the image goes into the rectangle (4,4,17,17), and the text
        /// starts 25 pixels to the right.
        /// </summary>
        private void BtnExpand_Paint(object sender, PaintEventArgs e)
        {
            Button btn = (Button)sender;
            Rectangle rect = btn.ClientRectangle;
            Graphics g = e.Graphics;

            // 背景
            g.FillRectangle(new SolidBrush(btn.BackColor), rect);

            // 三角
            int tri_size = rect.Height;
            int tri_x = tri_size / 2 + rect.Left;
            int tri_y = tri_size / 2 + rect.Top;
            tri_size -= 8;
            DrawTriangle(g, tri_x, tri_y, tri_size);

            // ボタンの文字
            rect.Location = new Point(rect.Height + rect.X, rect.Y);  // 文字領域、位置指定
            using (StringFormat sf = new StringFormat())
            {
                sf.Alignment = StringAlignment.Near; // 文字位置指定
                sf.LineAlignment = StringAlignment.Center;
                using (Brush textBrush = new SolidBrush(btn.ForeColor))
                {
                    g.DrawString(btn.Text, btn.Font, textBrush, rect, sf);
                }
            }
        }

        /// <summary>
        /// The image follows the current expand flag and is drawn centred on (x,y) in a square of
        /// the given size.
        /// </summary>
        private void DrawTriangle(Graphics g, int x, int y, int size)
        {
            Image img;
            if (this.eExpand)
                img = Properties.Resources.TRI_EXPAND;
            else
                img = Properties.Resources.TRI_FOLD;
            g.DrawImage(img, new Rectangle(x - (size / 2), y - (size / 2), size, size));
        }

        private void BtnExpand_Click(object sender, EventArgs e)
        {
            Button btn = (Button)sender;
            // The flag is toggled and applied before the refresh, so the repaint shows the new
            // triangle and the event handlers see the new height.
            this.eExpand = !this.eExpand;
            ExpandPanel(this.eExpand);
            btn.Refresh();

            if (this.ExtractButtonClickEvent != null)
            {
                this.ExtractButtonClickEvent(sender, e);
            }
        }

        /// <summary>
        /// Expanded height is the row panel plus the header; collapsed height is the header alone,
        /// the row panel being hidden.
        /// </summary>
        private void ExpandPanel(bool expand)
        {
            this.pnlExpand.Visible = expand;

            if (expand)
            {
                this.Height = this.pnlExpand.Height + this.btnExpand.Height;
            }
            else
            {
                this.Height = this.btnExpand.Height;
            }
        }

        /// <summary>
        /// Re-applied on every layout pass so the control's height keeps following the row panel's
        /// height.
        /// </summary>
        private void ExpandButtonPanel_Layout(object sender, LayoutEventArgs e)
        {
            ExpandPanel(this.eExpand);
        }

        /// <summary>
        /// Rows are placed by hand rather than docked, so each one is stretched to the panel's
        /// width whenever the control is resized.
        /// </summary>
        private void ExpandButtonPanel_Resize(object sender, EventArgs e)
        {
            foreach (var item in this.pnlExpand.Controls)
            {
                ((Control)item).Width = this.pnlExpand.Width;
            }
        }
        #endregion

        #region 各パネルからのイベント

        private void ExpandButtonPanel_ChannelEvent(object sender, ChannelEventArgs e)
        {
            OnChannelEvent(e);
        }
        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// pnlExpand is added before btnExpand so the top-docked header takes its strip first and
        /// the fill-docked row panel takes the rest; the row panel starts 0 high until rows are
        /// added.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnExpand = new System.Windows.Forms.Button();
            this.pnlExpand = new System.Windows.Forms.Panel();
            this.SuspendLayout();
            // 
            // btnExpand
            // 
            this.btnExpand.BackColor = System.Drawing.SystemColors.Control;
            this.btnExpand.Dock = System.Windows.Forms.DockStyle.Top;
            this.btnExpand.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnExpand.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnExpand.Location = new System.Drawing.Point(0, 0);
            this.btnExpand.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnExpand.Name = "btnExpand";
            this.btnExpand.Size = new System.Drawing.Size(210, 25);
            this.btnExpand.TabIndex = 0;
            this.btnExpand.Text = "Title";
            this.btnExpand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnExpand.UseVisualStyleBackColor = false;
            this.btnExpand.Click += new System.EventHandler(this.BtnExpand_Click);
            this.btnExpand.Paint += new System.Windows.Forms.PaintEventHandler(this.BtnExpand_Paint);
            // 
            // pnlExpand
            // 
            this.pnlExpand.BackColor = System.Drawing.SystemColors.ControlLight;
            this.pnlExpand.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlExpand.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.pnlExpand.Location = new System.Drawing.Point(0, 25);
            this.pnlExpand.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.pnlExpand.Name = "pnlExpand";
            this.pnlExpand.Size = new System.Drawing.Size(210, 0);
            this.pnlExpand.TabIndex = 1;
            // 
            // ExpandButtonPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlExpand);
            this.Controls.Add(this.btnExpand);
            this.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "ExpandButtonPanel";
            this.Size = new System.Drawing.Size(210, 24);
            this.Load += new System.EventHandler(this.ExpandButtonPanel_Load);
            this.Layout += new System.Windows.Forms.LayoutEventHandler(this.ExpandButtonPanel_Layout);
            this.Resize += new System.EventHandler(this.ExpandButtonPanel_Resize);
            this.ResumeLayout(false);
        }
    }
}
