/*
 * Draws the harmonic vectors of one channel as a polar chart: each vector's length is placed on a
 * base-10 log radius and its angle is measured counter-clockwise from the right-hand axis. The
 * host supplies colours through SetVectorParam and data through HarmonicVectorControlDataList, and
 * may call SetFont and SelectChannel. Load sets the starting control values and wires their
 * events. Changing the order spinner or the zoom box only invalidates the control. Paint then fits
 * a square chart into the client area and draws the axes, scale rings and labels, then each
 * vector. It outlines the vector whose index matches the spinner. The channel button raises
 * ChannelSelectEvent, and the host answers with SelectChannel.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.View;
namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class PW336XVectorControl : UserControl
    {
        /// <summary>
        /// Ring labels for each zoom entry, indexed by cmbScale.SelectedIndex (x1, x10, x100).
        /// Element 0 is the value at the centre and the last element is the value at the outer
        /// circle, so the array length sets how many rings are drawn.
        /// </summary>
        private readonly float[][] vScale = new float[][]
        {
              new float[]{0.01f,0.1f,1,10,100},
              new float[]{0.01f,0.1f,1,10},
              new float[]{ 0.01f, 0.1f, 1 },
        };
        /// <summary>
        /// Fraction of the shorter client side left as margin on each side of the chart square.
        /// </summary>
        private const double SPACE = 0.1;
        private const int PLINE = 5;
        private List<HarmonicVectorControlData> harmonicVectorControlDatas = new List<HarmonicVectorControlData>();

        /// <summary>
        /// Unit text appended to the value shown in lblInfo.
        /// </summary>
        public string UnitString { get; set; }=string.Empty;   //単位
        /// <summary>
        /// Multiplier applied to displayed values; zero means the value is shown unscaled.
        /// </summary>
        public float DefaultSubUnit = 1f;    //MARGIN : Start[Mod][GENNECTOneWin-1406] デフォルト単位表示
        /// <summary>
        /// Number of decimals used in the "N" format for the vector value.
        /// </summary>
        public int MeasureDecimals = 2;   //デケマル桁
        /// <summary>
        /// Number of decimals used in the "N" format for the vector angle.
        /// </summary>
        public int PhaseMeasureDecimals = 2;   //デケマル桁

        /// <summary>
        /// Colour set used by painting and by the background fill; it must be assigned before the
        /// first paint.
        /// </summary>
        private PW336XVectorParam VectorParam;
        /// <summary>
        /// Font used for all drawn text; Load sets it to the control's own font.
        /// </summary>
        private Font SelectFont;

        public List<HarmonicVectorControlData> HarmonicVectorControlDataList
        {
            get
            {
                return this.harmonicVectorControlDatas;
            }
            // Setting a list ties the order spinner's range to the list size (1..Count); null
            // disables the spinner. The current order is pulled down if it now exceeds the
            // maximum, and a repaint is requested.
            set
            {
                if (value != null)
                {
                    this.numDegree.Enabled = true;
                    this.numDegree.Minimum = 1;
                    this.numDegree.Maximum = value.Count;
                }
                else
                {
                    this.numDegree.Enabled= false;
                    this.numDegree.Minimum = 1;
                }
                this.harmonicVectorControlDatas = value;
                if (this.numDegree.Value>this.numDegree.Maximum)
                {
                    this.numDegree.Value = this.numDegree.Maximum;
                }
                this.Invalidate();
            }
        }
        public event EventHandler<ChannelEventArgs> ChannelSelectEvent;
        public PW336XVectorControl()
        {
            this.InitializeComponent();
            this.DoubleBuffered = true;
            // ResizeRedraw repaints the whole chart on resize, because its geometry depends on the
            // client size.
            this.SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            this.UpdateStyles();
        }

        public void SetVectorParam(PW336XVectorParam param)
        {
            this.VectorParam = param;
        }

        /// <summary>
        /// With check true, the call returns early when the font is unchanged; this needs
        /// SelectFont to be already set, which happens in Load.
        /// </summary>
        public void SetFont(Font font, bool check = true)
        {
            if (check && this.SelectFont.Equals(font))
            {
                return;
            }
            this.SelectFont = font;

            // Children get the new font first so their sizes update before the bottom row is
            // repositioned from those sizes.
            this.SuspendLayout();
            this.btnChannel.Font = font;
            this.lblInfo.Font = font;
            this.lblOrder.Font = font;
            this.numDegree.Font = font;
            this.lblZoom.Font = font;
            this.cmbScale.Font = font;
            this.ResumeLayout(false);
            this.PerformLayout();

            Size size = this.lblOrder.Size;
            Size size2 = this.numDegree.Size;
            // numDegree sits on the bottom edge, 2 px right of lblOrder. lblOrder is centred on it
            // vertically: for heights 19 and 12 it moves (19-12)/2 = 3 px below the spinner's top.
            int x = this.lblOrder.Location.X + size.Width + 2;
            int y = this.Height - size2.Height;
            this.numDegree.Location = new Point(x, y);
            y = this.Height - size2.Height + (size2.Height - size.Height) / 2;
            this.lblOrder.Location = new Point(this.lblOrder.Location.X, y);

            size = this.lblZoom.Size;
            size2 = this.cmbScale.Size;
            // cmbScale sits in the bottom-right corner, and lblZoom sits 2 px to its left, centred
            // vertically the same way.
            x = this.Width - size2.Width;
            y = this.Height - size2.Height;
            this.cmbScale.Location = new Point(x, y);
            y = this.Height - size2.Height + (size2.Height - size.Height) / 2;
            this.lblZoom.Location = new Point(this.Width - size.Width - size2.Width-2, y);
        }

        private void PW336XVectorControl_Load(object sender, EventArgs e)
        {
            // In the designer no host calls SetVectorParam, so a default parameter set keeps the
            // background and paint code working.
            if (this.DesignMode)
            {
                this.VectorParam = new PW336XVectorParam();
            }
            this.SelectFont = this.Font;

            // Starting values are set before the handlers are attached, so these assignments
            // trigger no repaint.
            this.cmbScale.SelectedIndex = 0;
            this.cmbScale.SelectedIndexChanged += this.CmbScale_SelectedIndexChanged;

            this.numDegree.Value = 1;
            this.numDegree.ValueChanged += this.NumDegree_ValueChanged;

            // The Tag holds the channel selection object that SelectChannel later updates, so
            // SelectChannel must not run before Load.
            this.btnChannel.Tag = new PW336XSelectCH(PW336XReader.Channel.U1, true);
            this.btnChannel.Click += this.BtnChannel_Click;

            this.lblOrder.Text = Resources.TS_TXT_LABEL_DEGREE;
            this.lblZoom.Text = Resources.TS_TXT_HARMVECTOR_ZOOM_RATIO;
        }

        private void BtnChannel_Click(object sender, EventArgs e)
        {
            // The args carry the button so the handler can read its Tag or place a picker.
            // IsCancel starts true, and nothing here reads it back.
            ChannelEventArgs e1 = new ChannelEventArgs()
            {
                ChannelButton = this.btnChannel
            };
            this.ChannelSelectEvent?.Invoke(this,e1);
        }

        private void CmbScale_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.Invalidate();
        }

        private void NumDegree_ValueChanged(object sender, EventArgs e)
        {
            this.Invalidate();
        }

        /// <summary>
        /// Formats an angle in degrees with PhaseMeasureDecimals decimals. NaN bypasses the format
        /// and is shown as float.ToString gives it.
        /// </summary>
        private string GetAngle(float value)
        {
            //NaNの時はそのまま表示
            if (float.IsNaN(value))
                return value.ToString();

            //データ表示書式
            var dataFormat = string.Format("N{0}", this.PhaseMeasureDecimals);

            return value.ToString(dataFormat);   //[GENNECTOneWin-1692] 固定でNを使用する
        }

        /// <summary>
        /// Formats a value after scaling by DefaultSubUnit. For example, 5.243 with DefaultSubUnit
        /// 1000 and 2 decimals gives "5,243.00" (group separator per current culture).
        /// </summary>
        private string GetContent(float value)
        {
            //NaNの時はそのまま表示
            if (float.IsNaN(value))
                return value.ToString();

            //MARGIN : Start[Mod][GENNECTOneWin-1406] デフォルト単位表示
            if (this.DefaultSubUnit != 0)
            {
                value = value * this.DefaultSubUnit;
            }

            //データ表示書式
            var dataFormat = string.Format("N{0}", this.MeasureDecimals);

            return value.ToString(dataFormat);   //[GENNECTOneWin-1692] 固定でNを使用する
        }

        private void PW336XVectorControl_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            Rectangle gViewRect = this.ClientRectangle;
            Rectangle gRadiusLineRect = new Rectangle();

            int dwY;
            int dwX;
            // The spinner is 1-based and the list is 0-based; the setter caps the spinner at
            // Count, so select stays inside the list.
            int select = (int)this.numDegree.Value - 1;
            int scaleIndex = this.cmbScale.SelectedIndex;
            // Fraction of the radius between rings. Five labels give 1/4 and three give 1/2, so
            // ring i lies at i*linespace of the radius.
            double linespace = 1.0 / (this.vScale[scaleIndex].Length - 1);
            StringFormat forStringFormat = new StringFormat();
            // With no data the method returns before any drawing, so lblInfo keeps its previous
            // text.
            if (harmonicVectorControlDatas == null || harmonicVectorControlDatas.Count == 0)
                return;
            this.lblInfo.Text = string.Format(Resources.TS_TXT_FORMAT_BAR_DATA,
                select + 1, this.GetAngle(harmonicVectorControlDatas[select].VectorAngle), Resources.TS_TXT_LABEL_ANGLE,
                this.GetContent(harmonicVectorControlDatas[select].VectorValue), this.UnitString);
            g.SmoothingMode = SmoothingMode.AntiAlias;
            try
            {
                // Fits a square chart area centred in the client. For 364x232: dwY = 23, side =
                // 232-46 = 186, dwX = (364-186)/2 = 89.
                if (ClientSize.Width > ClientSize.Height)
                {
                    dwY = (int)(ClientSize.Height * SPACE);
                    dwX = (ClientSize.Width - (ClientSize.Height - dwY * 2)) / 2;
                }
                else
                {
                    dwX = (int)(ClientSize.Width * SPACE);
                    dwY = (ClientSize.Height - (ClientSize.Width - dwX * 2)) / 2;
                }
                gViewRect.X = dwX;
                gViewRect.Y = dwY;
                gViewRect.Width = ClientRectangle.Width - dwX * 2;
                gViewRect.Height = ClientRectangle.Height - dwY * 2;
                SizeF sizeTxtHor;
                var ptCtr = new Point((gViewRect.Left + gViewRect.Right)
                    / 2, (gViewRect.Top + gViewRect.Bottom) / 2);
                using (var penZeroLine = new Pen(Color.LightGray, 2))
                {
                    //中心線表示
                    g.DrawLine(penZeroLine, ptCtr.X - gViewRect.Width / 2, ptCtr.Y, ptCtr.X + gViewRect.Width / 2, ptCtr.Y);
                    g.DrawLine(penZeroLine, ptCtr.X, ptCtr.Y - gViewRect.Height / 2, ptCtr.X, ptCtr.Y + gViewRect.Height / 2);
                }

                //円の表示
                var penCircleline = new Pen(VectorParam.CircleColor);
                var brushCircleText = new SolidBrush(VectorParam.GuageColor);
                var brushdegreeText = new SolidBrush(VectorParam.DegreeColor);

                g.DrawEllipse(penCircleline, gViewRect);
                using (var penScaleline = new Pen(VectorParam.CircleColor, 2F))
                {
                    penScaleline.DashStyle = DashStyle.Dot;
                    // Ring i is labelled with vScale[i]; index 0 is the centre and gets no ring.
                    // The last ring equals the outer circle, which is already drawn solid, so only
                    // its label is drawn.
                    for (int colIdx = 1; colIdx < this.vScale[scaleIndex].Length; colIdx++)
                    {

                        int buf = (int)(gViewRect.Width * (colIdx * linespace) / 2);
                        gRadiusLineRect.X = ptCtr.X - buf;
                        gRadiusLineRect.Y = ptCtr.Y - buf;
                        gRadiusLineRect.Width = buf * 2;
                        gRadiusLineRect.Height = buf * 2;
                        if (colIdx != this.vScale[scaleIndex].Length - 1)
                        {
                            g.DrawEllipse(penScaleline, gRadiusLineRect);
                        }
                        var str = $"{this.vScale[scaleIndex][colIdx]}%";
                        sizeTxtHor = g.MeasureString(str, this.SelectFont, 1000, forStringFormat);
                        g.DrawString(str, this.SelectFont, brushCircleText,
                            ptCtr.X + 2, gRadiusLineRect.Y + 2);
                    }
                }
                //文字
                string str2 = "0°";
                // Axis labels follow the angle convention of DrawVector: 0° on the right, 90° at
                // the top, -90° at the bottom and ±180° on the left.
                sizeTxtHor = g.MeasureString(str2, this.SelectFont, 1000, forStringFormat);
                g.DrawString(str2, this.SelectFont, brushCircleText,
                    ptCtr.X + gViewRect.Width / 2 + 5, ptCtr.Y - sizeTxtHor.Height / 2);

                str2 = "90°";
                sizeTxtHor = g.MeasureString(str2, this.SelectFont, 1000, forStringFormat);
                g.DrawString(str2, this.SelectFont, brushCircleText,
                    ptCtr.X - sizeTxtHor.Width / 2, ptCtr.Y - gViewRect.Width / 2 - sizeTxtHor.Height);

                str2 = "±180°";
                sizeTxtHor = g.MeasureString(str2, this.SelectFont, 1000, forStringFormat);
                g.DrawString(str2, this.SelectFont, brushCircleText,
                    ptCtr.X - gViewRect.Width / 2 - sizeTxtHor.Width + sizeTxtHor.Height, ptCtr.Y - sizeTxtHor.Height / 2);
                str2 = "-90°";
                sizeTxtHor = g.MeasureString(str2, this.SelectFont, 1000, forStringFormat);
                g.DrawString(str2, this.SelectFont, brushCircleText,
                    ptCtr.X - sizeTxtHor.Width / 2, ptCtr.Y + gViewRect.Width / 2 + sizeTxtHor.Height / 2);

                //ベクトルの表示
                if (this.harmonicVectorControlDatas != null && this.harmonicVectorControlDatas[0].VectorValue != 0)
                {
                    var channelradius = gViewRect.Width / 2;
                    // Radius per decade of the log scale, with 0.01 at the centre. For x1 (outer
                    // 100): start = r/4, so a length of 1 gives (0+2)*r/4 = r/2, the ring labelled
                    // 1. For x100 (outer 1): start = r/2.
                    var start = channelradius / (Math.Log10(this.vScale[scaleIndex][this.vScale[scaleIndex].Length - 1]) + 2);
                    for (var count = 0; count < this.harmonicVectorControlDatas.Count; count++)
                    {
                        HarmonicVectorControlData data = this.harmonicVectorControlDatas[count];
                        if (!float.IsNaN(data.VectorLeng))
                        {
                            var lastnumber = (float)Math.Abs(data.VectorLeng);
                            // Lengths below 0.01 would give a negative log radius, so they are not
                            // drawn.
                            if (lastnumber < 0.01)
                                continue;
                            lastnumber = (float)Math.Log10(lastnumber);
                            lastnumber += 2;
                            lastnumber *= (float)start;
                            int leng = (int)Math.Round(lastnumber);
                            // With higher zoom, large values exceed the circle. For example, 10 at
                            // x100 gives 1.5r, so the length is capped at 5 px past the outer
                            // circle.
                            if (Math.Abs(leng) > channelradius + 5)
                            {
                                leng = Math.Min(channelradius + 5, Math.Abs(leng));
                            }
                            // All vectors use the colour from VectorParam. The one whose index
                            // matches the spinner gets the selection outline.
                            DrawVector(g, ptCtr, leng, data.VectorAngle, this.VectorParam.VectorColor, data.VectorText,
                                this.VectorParam.DegreeColor, this.numDegree.Value - 1 == count);
                        }
                    }
                }
                else
                {
                    string strText = "Data Empty.";
                    using (Font font14n = new Font(SelectFont.FontFamily, SelectFont.Size * 2))
                    {
                        sizeTxtHor = g.MeasureString(strText, font14n, 1000, forStringFormat);
                        g.DrawString(strText, font14n, Brushes.Red, ptCtr.X - sizeTxtHor.Width / 2, ptCtr.Y - sizeTxtHor.Height / 2);
                    }
                }
                penCircleline.Dispose();
            }
            catch (Exception)
            {
            }
            // Reset after the try block so it runs even when drawing throws.
            g.SmoothingMode = SmoothingMode.Default;
        }

        /// <summary>
        /// Converts degrees to a screen end point. The sine is negated because screen Y grows
        /// downward, so 90° with length 50 gives an offset of (0, -50), pointing up.
        /// </summary>
        private void DrawVector(Graphics g, Point ptc, int length, double angle, Color color, string text, Color textcolor, bool select = false)
        {
            var x1 = Math.Cos(angle * Math.PI / 180) * length;
            var y1 = -Math.Sin(angle * Math.PI / 180) * length;
            Point dPts = new Point(ptc.X + (int)x1, ptc.Y + (int)y1);
            DrawVector(g, ptc, dPts, color, text, textcolor);
            if (select)
            {
                var tmpDp = new Point[] { ptc, dPts };
                Point[] outPosition;
                Point[] outNegative;
                var polygon = new Point[4];
                // Two copies of the shaft shifted 2 px to either side form a rectangle. Joining
                // the ends as pos0, pos1, neg1, neg0 keeps the polygon from crossing itself.
                OffsetLine(tmpDp, 2, out outPosition);
                OffsetLine(tmpDp, -2, out outNegative);
                polygon[0] = outPosition[0];
                polygon[1] = outPosition[1];
                polygon[2] = outNegative[1];
                polygon[3] = outNegative[0];
                using (Pen penBorder = new Pen(VectorParam.SelectColor, 1))
                {
                    penBorder.DashStyle = DashStyle.Dash;
                    g.DrawPolygon(penBorder, polygon);
                }
            }
        }

        private void DrawVector(Graphics g, Point pts, Point pte, Color color, string text, Color textcolor)
        {
            int operationMode;
            using (Pen penVector = new Pen(color, 1))
            {
                g.DrawLine(penVector, pts, pte);
            }
            // The sign of the tip offset (operationMode for X, num for Y) picks where the text
            // goes so it sits beside the tip rather than over the shaft.
            operationMode = pte.X - pts.X;
            int num = pte.Y - pts.Y;
            StringFormat forSF = new StringFormat();
            SizeF sizeTxt = g.MeasureString(text, SelectFont, 1000, forSF);
            Point pte2 = pte;
            // Rightward or vertical vectors keep the text's left edge at the tip. A downward tip
            // moves the text down half a line, an upward tip moves it up a full line, and a
            // horizontal tip moves it half a line right and up.
            if (operationMode >= 0)
            {
                if (num > 0)
                {
                    pte2.Y += (int)sizeTxt.Height >> 1;
                }
                else if (num < 0)
                {
                    pte2.Y -= (int)sizeTxt.Height;
                }
                else
                {
                    pte2.X += (int)sizeTxt.Height >> 1;
                    pte2.Y -= (int)sizeTxt.Height >> 1;
                }
            }
            else if (operationMode < 0)
            {
                // Leftward vectors move the text left by its full width so it ends at the tip,
                // then adjust vertically in the same way.
                if (num > 0)
                {
                    pte2.X -= (int)sizeTxt.Width;
                    pte2.Y -= (int)sizeTxt.Height / 2;
                }
                else if (num < 0)
                {
                    pte2.X -= (int)sizeTxt.Width;
                    pte2.Y -= (int)sizeTxt.Height;
                }
                else
                {
                    pte2.X -= (int)sizeTxt.Width;
                    pte2.Y -= (int)sizeTxt.Height / 2;
                }
            }
            using (var brushTxt = new SolidBrush(textcolor))
            {
                g.DrawString(text, SelectFont, brushTxt, pte2);
            }
            forSF.Dispose();
        }

        /// <summary>
        /// Shifts a two-point line sideways by width pixels along its unit normal (-dy, dx)/length.
        /// The sign of width picks the side. For (0,0)-(10,0) with width 2 the result is
        /// (0,2)-(10,2).
        /// </summary>
        private void OffsetLine(Point[] dpLine, int width, out Point[] pdPoint)
        {
            pdPoint = new Point[2];
            double x = (double)dpLine[1].X - (double)dpLine[0].X;
            double y = (double)dpLine[1].Y - (double)dpLine[0].Y;
            double z;
            // Axis-aligned lines take their length directly, without a square root.
            if (x == 0)
            {
                z = Math.Abs(y);
            }
            else if (y == 0)
            {
                z = Math.Abs(x);
            }
            else
            {
                z = Math.Sqrt(x * x + y * y);
            }
            // A zero-length line has no normal, so the points are returned unchanged.
            if (z == 0)
            {
                pdPoint[0] = dpLine[0];
                pdPoint[1] = dpLine[1];
                return;
            }
            pdPoint[0].X = (int)(-y * width / z) + dpLine[0].X;
            pdPoint[0].Y = (int)(x * width / z) + dpLine[0].Y;

            // The second point reuses the first point plus the original delta, so both ends get
            // the same rounded shift.
            pdPoint[1].X = pdPoint[0].X + (int)x;
            pdPoint[1].Y = pdPoint[0].Y + (int)y;
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            // Background comes from VectorParam rather than BackColor, so a parameter set must be
            // assigned before the first paint.
            using (var brush = new SolidBrush(VectorParam.BackColor))
            {
                e.Graphics.FillRectangle(brush, ClientRectangle);
            }
        }

        public override void Refresh()
        {
            base.Refresh();
        }

        /// <summary>
        /// One entry per harmonic order. VectorValue feeds lblInfo and the empty check, VectorLeng
        /// sets the drawn radius, VectorAngle is in degrees, and VectorText is drawn at the tip.
        /// </summary>
        public struct HarmonicVectorControlData
        {
            public float VectorValue;
            public float VectorAngle;
            public float VectorLeng;
            public Color VectorColor;
            public string VectorText;
        }
        public class ChannelEventArgs : EventArgs
        {
            public Button ChannelButton;
            public bool IsCancel = true;
        }

        /// <summary>
        /// Stores the channel in the button's Tag and relabels the button. Channels without a case
        /// update the Tag but leave the text as it was.
        /// </summary>
        public void SelectChannel(PW336XReader.Channel channel)
        {
            (this.btnChannel.Tag as PW336XSelectCH).Channel = channel;
            switch (channel)
            {
                case PW336XReader.Channel.U1:
                    this.btnChannel.Text = "U1";
                    break;
                case PW336XReader.Channel.U2:
                    this.btnChannel.Text = "U2";
                    break;
                case PW336XReader.Channel.U3:
                    this.btnChannel.Text = "U3";
                    break;
                case PW336XReader.Channel.I1:
                    this.btnChannel.Text = "I1";
                    break;
                case PW336XReader.Channel.I2:
                    this.btnChannel.Text = "I2";
                    break;
                case PW336XReader.Channel.I3:
                    this.btnChannel.Text = "I3";
                    break;
                case PW336XReader.Channel.P1:
                    this.btnChannel.Text = "P1";
                    break;
                case PW336XReader.Channel.P2:
                    this.btnChannel.Text = "P2";
                    break;
                case PW336XReader.Channel.P3:
                    this.btnChannel.Text = "P3";
                    break;
                case PW336XReader.Channel.P:
                    this.btnChannel.Text = "P";
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// 単位変換
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private double ConvertUnit(double value)
        {
            //MARGIN : Start[Mod][GENNECTOneWin-1406] デフォルト単位表示
            if (this.DefaultSubUnit != 0)
            {
                // Same scaling as GetContent: multiply by DefaultSubUnit unless it is zero.
                return value * this.DefaultSubUnit;
            }
            return value;
        }
    }
}
