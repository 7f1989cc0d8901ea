/*
 * Acts as a tooltip: a borderless, top-most form that shows text in a label with a black border
 * and a drop shadow, without taking activation. The label is built in the constructor but added to
 * Controls on Load, where the shadow is also created. The Text setter mirrors text into the label
 * and refreshes the shadow once it exists. AutoSize fits the form to the label plus 3px padding,
 * and each AutoSizeChanged redraws the border and rebuilds the shadow. Callers position it through
 * LocationX and LocationY.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip
{
    /// <summary>
    /// ツールチップをカスタマイズ
    /// </summary>
    public class CustomToolTip : Form
    {
        private const int WS_EX_TOPMOST = 0x00000008; // 最前面化の拡張ウィンドウスタイル
        private CustomDropShadow shadow;
        private System.Windows.Forms.Label label;

        public CustomToolTip()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "";
            //
            // label
            //
            label = new System.Windows.Forms.Label();
            label.UseMnemonic = false;
            // The 3,3 offset matches Padding(3), keeping the text inside the border.
            label.Top = 3;
            label.Left = 3;
            label.Name = "label";
            //
            // CustomToolTip
            //
            this.Text = string.Empty; //default blank
            this.FormBorderStyle = FormBorderStyle.None;
            // With GrowAndShrink the form follows the label's size, growing and shrinking with the
            // text.
            this.AutoSize = true;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.Padding = new Padding(3);
            // Manual start position makes the form use the Location the caller sets.
            this.StartPosition = FormStartPosition.Manual;
            this.ShowInTaskbar = false;
            this.Location = new Point(0, 0);
            this.Load += new System.EventHandler(this.CustomToolTip_Load);
            this.AutoSizeChanged += new System.EventHandler(this.CustomToolTip_AutoSizeChanged);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// ウィンドウがアクティブになることをブロックしつつ表示可
        /// </summary>
        protected override bool ShowWithoutActivation
        {
            get { return true; }
        }

        /// <summary>
        /// 最前面化のための拡張ウィンドウスタイル追加
        /// </summary>
        protected override CreateParams CreateParams
        {
            get
            {
                var param = base.CreateParams;
                // The top-most bit is ORed in, so the other base styles are kept.
                param.ExStyle |= WS_EX_TOPMOST;
                return param;
            }
        }

        /// <summary>
        /// 表示内容
        /// </summary>
        public override string Text
        {
            get { return base.Text; }
            set
            {
                base.Text = value;
                this.label.Text = value;
                // Invalidate repaints the border; before Load there is no shadow and the text is
                // only stored.
                this.Invalidate();

                if (shadow != null)
                    shadow.RefreshShadow(true);
            }
        }

        /// <summary>
        /// X座標
        /// </summary>
        public int LocationX
        {
            get { return Location.X; }
            set
            {
                // Location returns a Point struct copy, so one coordinate is changed on a local
                // and the whole point assigned back.
                Point p = Location;
                p.X = value;
                Location = p;
            }
        }

        /// <summary>
        /// Y座標
        /// </summary>
        public int LocationY
        {
            get { return Location.Y; }
            set
            {
                Point p = Location;
                p.Y = value;
                Location = p;
            }
        }

        /// <summary>
        /// 描画
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            // Only the one-pixel black border is drawn; base.OnPaint is not called, so Paint
            // handlers are not raised.
            ControlPaint.DrawBorder(e.Graphics, this.ClientRectangle, Color.Black, ButtonBorderStyle.Solid);
        }

        /// <summary>
        /// 破棄
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The shadow exists only after Load, so a form that was never shown has none to
            // dispose.
            if(disposing && (shadow != null))
            {
                shadow.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// ロード
        /// </summary>
        private void CustomToolTip_Load(object sender, EventArgs e)
        {
            //Add the shadow
            this.shadow = new CustomDropShadow(this);
            // Shadow settings: blur 6, spread -3, H and V 3, colour black at alpha 150 of 255.
            this.shadow.ShadowBlur = 6;
            this.shadow.ShadowSpread = -3;
            this.shadow.ShadowH = 3;
            this.shadow.ShadowV = 3;
            this.shadow.ShadowColor = Color.FromArgb(150, 0, 0, 0);

            // Re-copies the text in case it changed before the label was attached.
            this.label.Text = this.Text;
            this.label.AutoSize = true;
            this.Controls.Add(this.label);

            if (this.shadow != null)
                this.shadow.RefreshShadow(true);
        }

        /// <summary>
        /// サイズ変更
        /// </summary>
        private void CustomToolTip_AutoSizeChanged(object sender, EventArgs e)
        {

            //再描画する（これやると縁ができる） 親に表示するのに 親の色が狩られるため　
            using (Graphics g = this.CreateGraphics())
            {
                // Drawing through CreateGraphics is immediate and not kept; OnPaint draws the
                // border again on the next repaint.
                ControlPaint.DrawBorder(g, this.ClientRectangle, Color.Black, ButtonBorderStyle.Solid);
            }

            //影を再作成
            shadow.RefreshShadow(true);
        }
    }
}
