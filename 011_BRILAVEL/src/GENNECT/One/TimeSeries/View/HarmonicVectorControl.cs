/*
 * Draws a polar vector diagram by hand in the Paint handler: a square frame centred in the client
 * area, a cross, an outer circle, dotted rings at 25, 50 and 75 percent of the radius, angle
 * labels at 0, 90, -90 and ±180 degrees, and one labelled line for each entry of
 * HarmonicVectorControlDataList. Assigning the list repaints, and a null list shows "Data Empty."
 * in place of vectors. Each vector's length is the radius scaled by its value, its range and
 * ZoomScale and capped at the radius; DrawVector turns angle and length into an end point and
 * places the text beside it according to its direction. ButtonVisible makes the public scale box,
 * degree box and line button visible.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Harmonicベクトル用コントロール
    /// </summary>
    public partial class HarmonicVectorControl : UserControl
    {
        /// <summary>
        /// One vector: VectorValue × VectorRange × ZoomScale is its length as a fraction of the
        /// outer radius, VectorAngle is in degrees counter-clockwise from the 0° label, and
        /// VectorText is drawn at its tip in VectorColor.
        /// </summary>
        public struct HarmonicVectorControlData
        {
            public double VectorValue;
            public double VectorAngle;
            public Color VectorColor;
            public string VectorText;
            public double VectorRange;
        }
        /// <summary>
        /// Fraction of the shorter client side left empty above and below, or left and right of,
        /// the diagram.
        /// </summary>
        private const double SPACE = 0.1;

        private double zoomScale = 1;

        /// <summary>
        /// ズーム倍率
        /// </summary>
        public double ZoomScale
        {
            get { return zoomScale; }
            // Unlike the list setter this does not call Invalidate, so a new scale shows only at
            // the next repaint.
            set { zoomScale = value; }
        }

        private List<HarmonicVectorControlData> mHarmonicVectorControlDataList = null;

        public List<HarmonicVectorControlData> HarmonicVectorControlDataList {
            get
            {
                return mHarmonicVectorControlDataList;
            }
            set
            {
                // Only the list reference is stored; changes made to its items afterwards appear
                // only at a later repaint.
                this.mHarmonicVectorControlDataList = value;
                this.Invalidate();
            }
        }

        public HarmonicVectorControl()
        {
            InitializeComponent();

            // Buffered painting avoids flicker, and ResizeRedraw is needed because the whole
            // layout is derived from ClientSize.
            this.DoubleBuffered = true;
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            this.SetStyle(ControlStyles.ResizeRedraw, true);
            this.SetStyle(ControlStyles.UserPaint, true);
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
        }

        public void ButtonVisible()
        {
            this.btnLine.Visible = true;
            this.numDegree.Visible = true;
            this.cmbScale.Visible = true;
            this.lblOrder.Visible = true;
            this.lblZoom.Visible = true;
        }

        private void HarmonicVectorControl_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            Rectangle rectFrame = this.ClientRectangle;
            Rectangle rect = new Rectangle();
            g.SmoothingMode = SmoothingMode.AntiAlias;

            int w, h;
            // Fits a square frame into the client area. Example 400×200: h = 20, the side is 200 -
            // 40 = 160, w = (400 - 160) / 2 = 120, giving a 160×160 frame at (120, 20).
            if (this.ClientSize.Width > this.ClientSize.Height)
            {
                h = (int)(this.ClientSize.Height * SPACE);
                w = (this.ClientSize.Width - (this.ClientSize.Height - h * 2)) / 2;
            }
            else
            {
                w = (int)(this.ClientSize.Width * SPACE);
                h = (this.ClientSize.Height - (this.ClientSize.Width - w * 2)) / 2;
            }

            rectFrame.X = w;
            rectFrame.Y = h;
            rectFrame.Width = this.ClientRectangle.Width - w * 2;
            rectFrame.Height = this.ClientRectangle.Height - h * 2;

            Point ptc = new Point((rectFrame.Left + rectFrame.Right) / 2, (rectFrame.Top + rectFrame.Bottom) / 2); //中心
            //十字
            using (Pen penCross = new Pen(Color.LightGray, 2))
            {
                g.DrawLine(penCross, ptc.X - (rectFrame.Width / 2), ptc.Y, ptc.X + (rectFrame.Width / 2), ptc.Y);
                g.DrawLine(penCross, ptc.X, ptc.Y - (rectFrame.Height / 2), ptc.X, ptc.Y + (rectFrame.Height / 2));
            }


            //最外周円
            g.DrawEllipse(Pens.Green, rectFrame);

            //25% 50% 75%描画
            using (Pen penDash = new Pen(Color.Green, 2))
            {
                penDash.DashStyle = DashStyle.Dot;

                for (int i = 1; i <= 3; i++)
                {
                    // Ring radii are quarter steps of the outer radius, e.g. 20, 40 and 60 px for
                    // a 160 px frame.
                    int r = (int)(rectFrame.Width * (i * 0.25) / 2);
                    rect.X = ptc.X - r;
                    rect.Y = ptc.Y - r;
                    rect.Width = r * 2;
                    rect.Height = r * 2;
                    g.DrawEllipse(penDash, rect);
                }
            }



            string str = "0°";
            StringFormat sf = new StringFormat();
            SizeF textSize = g.MeasureString(str, this.Font, 1000, sf);
            // The labels sit just outside the circle; the vertical offsets use Width, which equals
            // the height of the square frame.
            g.DrawString(str, this.Font, SystemBrushes.ControlText, ptc.X + rectFrame.Width / 2 + 5, ptc.Y - textSize.Height / 2);

            str = "90°";
            textSize = g.MeasureString(str, this.Font, 1000, sf);
            g.DrawString(str, this.Font, SystemBrushes.ControlText, ptc.X - textSize.Width / 2, (ptc.Y - rectFrame.Width / 2) - textSize.Height);

            str = "±180°";
            textSize = g.MeasureString(str, this.Font, 1000, sf);
            g.DrawString(str, this.Font, SystemBrushes.ControlText, ptc.X - rectFrame.Width / 2 - textSize.Width + textSize.Height, ptc.Y - textSize.Height / 2);

            str = "-90°";
            textSize = g.MeasureString(str, this.Font, 1000, sf);
            g.DrawString(str, this.Font, SystemBrushes.ControlText, ptc.X - textSize.Width / 2, ptc.Y + rectFrame.Width / 2 + textSize.Height / 2);
            
            if (mHarmonicVectorControlDataList != null)
            {
                foreach (var data in mHarmonicVectorControlDataList)
                {
                    // Example: 160 px frame (radius 80), value 0.5, range 1, zoom 2 gives 80; a
                    // value of 0.8 gives 128, capped at 80. Math.Abs makes a negative product draw
                    // at the same angle as a positive one.
                    int l = (int)Math.Round((double)(rectFrame.Width / 2 * data.VectorValue * data.VectorRange * this.zoomScale));
                    l = Math.Min(rectFrame.Width / 2, Math.Abs(l));
                    DrawVector(g, ptc, l, data.VectorAngle, data.VectorColor, data.VectorText);
                }
            }
            else
            {
                // Only a null list shows this text; an empty list draws the grid alone.
                str = "Data Empty.";
                using (Font f = new Font(this.Font.FontFamily, this.Font.Size * 2))
                {
                    textSize = g.MeasureString(str, f, 1000, sf);
                    g.DrawString(str, f, Brushes.Red, ptc.X - textSize.Width / 2, ptc.Y - textSize.Height / 2);
                }
            }

            
            g.SmoothingMode = SmoothingMode.Default;
        }

        private void DrawVector(Graphics g, Point ptc, int length, double angle, Color color, string text)
        {
            // Y is negated because screen y grows downward, so 90° points up toward the 90° label;
            // e.g. length 80 at 90° ends at (ptc.X, ptc.Y - 80), with the tiny cosine truncating
            // to 0.
            double x = Math.Cos(angle * Math.PI / 180.0) * length;
            double y = -Math.Sin(angle * Math.PI / 180.0) * length;
            Point pte = new Point(ptc.X + (int)x, ptc.Y + (int)y);
            DrawVector(g, ptc, pte, color, text);
        }

        private void DrawVector(Graphics g, Point pts, Point pte, Color color, string text)
        {
            using (Pen p = new Pen(color, 2))
            {
                g.DrawLine(p, pts, pte);
            }

            int W = pte.X - pts.X;
            int H = pte.Y - pts.Y;

            StringFormat sf = new StringFormat();
            SizeF textSize = g.MeasureString(text, this.Font, 1000, sf);

            // Offsets the text from the tip by direction: tips right of or straight above or below
            // the centre keep the text to the right, tips to the left move it left by its full
            // width, and tips above move it up so it does not cover the line.
            Point ptt = pte;
            if (W >= 0)
            {
                if(H > 0)
                {
                    ptt.Y += (int)(textSize.Height/2);
                }else if(H < 0)
                {
                    ptt.Y -= (int)(textSize.Height);
                }
                else
                {
                    ptt.X += (int)(textSize.Height / 2);
                    ptt.Y -= (int)(textSize.Height/2);
                }
            }
            else if(W < 0)
            {
                if(H > 0)
                {
                    ptt.X -= (int)(textSize.Width);
                    ptt.Y -= (int)(textSize.Height / 2);
                }else if( H < 0)
                {
                    ptt.X -= (int)(textSize.Width);
                    ptt.Y -= (int)(textSize.Height);
                }
                else
                {
                    ptt.X -= (int)(textSize.Width);
                    ptt.Y -= (int)(textSize.Height / 2);
                }
            }

            using (SolidBrush brush = new SolidBrush(color))
            {
                g.DrawString(text, this.Font, brush, ptt);
            }
            // Disposes the StringFormat used to measure the text.
            sf.Dispose();
        }
    }
}
