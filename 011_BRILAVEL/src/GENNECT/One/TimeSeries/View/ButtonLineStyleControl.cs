/*
 * A Button that shows a setting instead of text and edits it when clicked. In ColorOnly mode it
 * fills its face with Color and opens a colour dialog. In LineStyle mode it draws a horizontal
 * line in Color, uses LineStyle as the dash pattern, and opens a dialog that edits both values.
 * The Paint handler wired in InitializeComponent and OnClick both branch on SettingMode, so that
 * property decides both how the button looks and which dialog opens.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class ButtonLineStyleControl : Button
    {
        public enum Mode
        {
            ColorOnly, // カラーのみ
            LineStyle  // カラーと線スタイルを設定できる
        }

        public Mode SettingMode { get; set; }

        /// <summary>
        /// Defaults to white; the designer code sets each instance's colour.
        /// </summary>
        public Color Color { get; set; } = Color.White;

        /// <summary>
        /// Cast to System.Drawing.Drawing2D.DashStyle when drawn, so 0 draws a solid line.
        /// </summary>
        public int LineStyle { get; set; }

        public ButtonLineStyleControl()
        {
            InitializeComponent();
        }

        private void ButtonLineStyleControl_Paint(object sender, PaintEventArgs e)
        {
            Rectangle rect = this.ClientRectangle;
            // Shrinks the area by 3 pixels on each side so the button's own border stays visible.
            // For example, an 80x23 button gets a 74x17 area at (3,3).
            rect.Inflate(-3, -3);
            switch (SettingMode)
            {
                case Mode.ColorOnly:
                    DrawColor(e.Graphics, rect);
                    break;
                case Mode.LineStyle:
                    DrawLine(e.Graphics, rect);
                    break;
                default:
                    break;
            }
        }

        private void DrawColor(Graphics g, Rectangle rectangle)
        {
            using (var foreground = new SolidBrush(this.Color))
            {
                g.FillRectangle(foreground, rectangle);
            }
        }

        private void DrawLine(Graphics g, Rectangle rectangle)
        {

            // Paints a white background first so the line always sits on the same backdrop.
            g.FillRectangle(Brushes.White, rectangle);

            using (var pen = new Pen(Color))
            {
                // Vertical centre of the area: for Top 3 and Bottom 20, y is 11.
                int y = (rectangle.Top + rectangle.Bottom) / 2;
                pen.DashStyle = (DashStyle)LineStyle;
                g.DrawLine(pen, rectangle.Left, y, rectangle.Right, y);
            }
        }

        protected override void OnClick(EventArgs e)
        {
            switch (SettingMode)
            {
                case Mode.ColorOnly:

                    using (var dialog = new ColorDialogEx())
                    {
                        dialog.Color = this.Color;

                        // On Cancel the colour stays as it was.
                        if (dialog.ShowDialog() == DialogResult.OK)
                        {
                            this.Color = dialog.Color;
                            this.Invalidate();
                        }
                    }
                    break;
                case Mode.LineStyle:
                    using (var dialog = new FormButtonLineStyleSetting())
                    {
                        dialog.StartPosition = FormStartPosition.CenterParent;
                        dialog.Color = this.Color;
                        dialog.LineStyle = this.LineStyle;

                        if (dialog.ShowDialog() == DialogResult.OK)
                        {
                            this.Color = dialog.Color;
                            this.LineStyle = dialog.LineStyle;
                        }
                    }
                    break;
                default:
                    break;
            }

            // Raises Click after the dialog closes, so Click subscribers see the updated Color and
            // LineStyle.
            base.OnClick(e);
        }
    }
}
