/*
 * GDI+ drawing helpers for chart elements. They build a rounded-rectangle path from four quarter
 * arcs, provide outline and fill wrappers that dispose that path after use, and draw point markers
 * whose shape is picked by an integer style and sized by a half-width around a centre point. The
 * polyline and line helpers draw the line first, then place markers through DrawMark using a pen
 * made from the marker brush.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace BRILAVEL.GENNECT.One.TimeSeries.Utility {
    public static class DrawingAssist {
        /// <summary>
        /// Traces the corners clockwise from the top-left, moving a square of side 2 × radius to
        /// each corner in turn; the start angles 180, 270, 0 and 90 follow GDI+ degrees, which run
        /// clockwise with y pointing down. A radius of 0 returns a plain rectangle. The caller owns
        /// the returned path and disposes it.
        /// </summary>
        public static GraphicsPath RoundedRect(Rectangle bounds, int radius) {
            int diameter = radius * 2;
            Size size = new Size(diameter, diameter);
            Rectangle arc = new Rectangle(bounds.Location, size);
            GraphicsPath path = new GraphicsPath();
            if (radius == 0) {
                path.AddRectangle(bounds);
                return path;
            }

            // 左上のアーチ
            path.AddArc(arc, 180, 90);

            // 右上のアーチ
            arc.X = bounds.Right - diameter;
            path.AddArc(arc, 270, 90);

            // 右下のアーチ
            arc.Y = bounds.Bottom - diameter;
            path.AddArc(arc, 0, 90);

            // 左下のアーチ
            arc.X = bounds.Left;
            path.AddArc(arc, 90, 90);
            // The straight edges between arcs are joined within the figure, and CloseFigure adds
            // the last one, the left side.
            path.CloseFigure();

            return path;
        }

        public static void DrawRoundedRectangle(Graphics graphics, Pen pen, Rectangle bounds, int cornerRadius) {
            if (graphics == null) {
                throw new ArgumentNullException("graphics");
            }

            if (pen == null) {
                throw new ArgumentNullException("pen");
            }

            // The temporary path is disposed right after drawing, so callers only supply bounds
            // and radius.
            using (GraphicsPath path = RoundedRect(bounds, cornerRadius)) {
                graphics.DrawPath(pen, path);
            }
        }

        public static void FillRoundedRectangle(Graphics graphics, Brush brush, Rectangle bounds, int cornerRadius) {
            if (graphics == null) {
                throw new ArgumentNullException("graphics");
            }

            if (brush == null) {
                throw new ArgumentNullException("brush");
            }

            using (GraphicsPath path = RoundedRect(bounds, cornerRadius)) {
                graphics.FillPath(brush, path);
            }
        }

        /// <summary>
        /// Draws one marker centred on xy, reaching markSize pixels from the centre each way: 1
        /// circle, 2 square, 3 upward triangle, 4 diagonal cross, 5 plus, 6 star, 7 horizontal
        /// dash, 8 downward triangle, 9 diamond, 10 asterisk of four lines; any other style draws
        /// nothing. Filled shapes use markBrush, and line shapes use markPen or, when it is null, a
        /// pen made from markBrush.
        /// </summary>
        public static void DrawMark(Graphics graphics, int markStyle, Brush markBrush, Pen markPen, int markSize, Point xy) {
            switch (markStyle) {
                case 1:
                case 2:
                    Rectangle rc = new Rectangle(xy.X - markSize, xy.Y - markSize, markSize * 2, markSize * 2);
                    if (markStyle == 1) {
                        graphics.FillEllipse(markBrush, rc);
                    }
                    else {
                        graphics.FillRectangle(markBrush, rc);
                    }

                    break;
                case 3:
                    //Triangle三角
                    Point[] ps = { new Point(xy.X, xy.Y - markSize), new Point(xy.X + markSize, xy.Y + markSize), new Point(xy.X - markSize, xy.Y + markSize) };
                    graphics.FillPolygon(markBrush, ps);

                    break;
                case 4:
                    //Cross(x)
                    Pen pen = markPen;
                    if (markPen == null) {
                        pen = new Pen(markBrush);
                    }

                    graphics.DrawLine(pen, xy.X - markSize, xy.Y - markSize, xy.X + markSize, xy.Y + markSize);
                    graphics.DrawLine(pen, xy.X - markSize, xy.Y + markSize, xy.X + markSize, xy.Y - markSize);
                    break;
                case 5:
                    //Plus(+)
                    Pen pen2 = markPen;
                    if (markPen == null) {
                        pen2 = new Pen(markBrush);
                    }

                    graphics.DrawLine(pen2, xy.X - markSize, xy.Y, xy.X + markSize, xy.Y);
                    graphics.DrawLine(pen2, xy.X, xy.Y + markSize, xy.X, xy.Y - markSize);

                    break;
                case 6:
                    //5 pointed star（星）
                    Pen pen3 = markPen;
                    if (markPen == null) {
                        pen3 = new Pen(markBrush);
                    }

                    DrawStar(graphics, xy, markSize, pen3, markBrush);
                    break;
                case 7:
                    Pen pen4 = markPen;
                    if (markPen == null) {
                        pen4 = new Pen(markBrush);
                    }

                    graphics.DrawLine(pen4, xy.X - markSize, xy.Y, xy.X + markSize, xy.Y);

                    break;
                case 8:
                    //逆三角(upsideTriangle）
                    Point[] ps2 = { new Point(xy.X, xy.Y + markSize), new Point(xy.X + markSize, xy.Y - markSize), new Point(xy.X - markSize, xy.Y - markSize) };
                    graphics.FillPolygon(markBrush, ps2);

                    break;
                case 9:
                    //四角（rectan）
                    Point[] ps3 = { new Point(xy.X, xy.Y + markSize), new Point(xy.X + markSize, xy.Y), new Point(xy.X, xy.Y - markSize), new Point(xy.X - markSize, xy.Y) };
                    graphics.FillPolygon(markBrush, ps3);

                    break;
                case 10:
                    //*
                    Pen pen5 = markPen;
                    if (markPen == null) {
                        pen5 = new Pen(markBrush);
                    }

                    graphics.DrawLine(pen5, xy.X - markSize, xy.Y, xy.X + markSize, xy.Y);
                    graphics.DrawLine(pen5, xy.X, xy.Y + markSize, xy.X, xy.Y - markSize);
                    graphics.DrawLine(pen5, xy.X - markSize, xy.Y + markSize, xy.X + markSize, xy.Y - markSize);
                    graphics.DrawLine(pen5, xy.X + markSize, xy.Y + markSize, xy.X - markSize, xy.Y - markSize);
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Places five vertices on a circle, starting straight up at -π/2 and stepping 144°, so
        /// consecutive points skip a vertex and trace a pentagram; the sixth point repeats the
        /// first to close it. Winding fill mode also fills the centre pentagon, which alternate
        /// mode would leave empty. Coordinates are truncated to whole pixels.
        /// </summary>
        private static void DrawStar(Graphics g, Point center, float radius, Pen pen, Brush brush) {
            Point[] points = new Point[6];
            double theta = -(Math.PI / 2);
            for (int i = 0; i < 5; i += 1) {
                points[i] = new Point(
                    (int)(Math.Cos(theta) * radius) + center.X,
                    (int)(Math.Sin(theta) * radius) + center.Y);

                theta += 2 * Math.PI * 2 / 5;
            }

            points[5] = points[0];
            g.FillPolygon(brush, points, FillMode.Winding);
            g.DrawPolygon(pen, points);
        }

        /// <summary>
        /// DrawPolygon closes the shape, so the last point is also joined to the first. A marker is
        /// then drawn on every point with one pen made from markBrush, disposed after the loop;
        /// style 0 skips markers.
        /// </summary>
        public static void DrawMarkPolyline(Graphics graphics, Pen linePen, int markStyle, Brush markBrush, int markSize, List<Point> points) {
            graphics.DrawPolygon(linePen, points.ToArray());
            if (markStyle != 0) {
                using (Pen pen = new Pen(markBrush)) {
                    for (int i = 0; i < points.Count; i++) {
                        DrawMark(graphics, markStyle, markBrush, pen, markSize, points[i]);
                    }
                }
            }
        }

        /// <summary>
        /// Two points draw one segment, and more draw a closed polygon. The single marker sits at
        /// the midpoint of the first two points, so at least two points are expected.
        /// </summary>
        public static void DrawMarkLine(Graphics graphics, Pen linePen, int markStyle, Brush markBrush, int markSize, Point[] points) {
            if (points.Length == 2) {
                graphics.DrawLine(linePen, points[0], points[1]);
            }
            else {
                graphics.DrawPolygon(linePen, points);
            }

            if (markStyle != 0) {
                using (Pen pen = new Pen(markBrush)) {
                    Point pt = new Point((points[0].X + points[1].X) / 2, (points[0].Y + points[1].Y) / 2);
                    DrawMark(graphics, markStyle, markBrush, pen, markSize, pt);
                }
            }
        }
    }
}
