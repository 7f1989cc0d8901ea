// Stand-in for the render context of OxyPlot.WindowsForms (not served on NuGet for OxyPlot 2.0.0):
// draws an OxyPlot.Core 2.0.0 model through System.Drawing.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;

namespace OxyPlot.WindowsForms
{
    /// <summary>
    /// IRenderContext over a System.Drawing.Graphics.
    /// </summary>
    public class GraphicsRenderContext : IRenderContext
    {
        private readonly Dictionary<OxyImage, Image> imageCache = new Dictionary<OxyImage, Image>();
        private Graphics g;

        public GraphicsRenderContext(Graphics graphics = null)
        {
            this.g = graphics;
        }

        public bool RendersToScreen => true;

        public void SetGraphicsTarget(Graphics graphics)
        {
            this.g = graphics;
        }

        public void CleanUp()
        {
            foreach (var image in this.imageCache.Values)
            {
                image.Dispose();
            }
            this.imageCache.Clear();
        }

        public void DrawEllipse(OxyRect extents, OxyColor fill, OxyColor stroke, double thickness)
        {
            var rect = ToRect(extents);
            if (fill.IsVisible())
            {
                using (var brush = new SolidBrush(ToColor(fill)))
                {
                    this.g.FillEllipse(brush, rect);
                }
            }
            if (stroke.IsVisible() && thickness > 0)
            {
                using (var pen = CreatePen(stroke, thickness, null, LineJoin.Miter))
                {
                    this.g.DrawEllipse(pen, rect);
                }
            }
        }

        public void DrawEllipses(IList<OxyRect> extents, OxyColor fill, OxyColor stroke, double thickness)
        {
            foreach (var r in extents)
            {
                this.DrawEllipse(r, fill, stroke, thickness);
            }
        }

        public void DrawLine(IList<ScreenPoint> points, OxyColor stroke, double thickness, double[] dashArray, LineJoin lineJoin, bool aliased)
        {
            if (points == null || points.Count < 2 || !stroke.IsVisible() || thickness <= 0)
            {
                return;
            }
            this.g.SmoothingMode = aliased ? SmoothingMode.None : SmoothingMode.HighQuality;
            using (var pen = CreatePen(stroke, thickness, dashArray, lineJoin))
            {
                this.g.DrawLines(pen, ToPoints(points));
            }
        }

        public void DrawLineSegments(IList<ScreenPoint> points, OxyColor stroke, double thickness, double[] dashArray, LineJoin lineJoin, bool aliased)
        {
            if (points == null || !stroke.IsVisible() || thickness <= 0)
            {
                return;
            }
            this.g.SmoothingMode = aliased ? SmoothingMode.None : SmoothingMode.HighQuality;
            using (var pen = CreatePen(stroke, thickness, dashArray, lineJoin))
            {
                for (int i = 0; i + 1 < points.Count; i += 2)
                {
                    this.g.DrawLine(pen, (float)points[i].X, (float)points[i].Y, (float)points[i + 1].X, (float)points[i + 1].Y);
                }
            }
        }

        public void DrawPolygon(IList<ScreenPoint> points, OxyColor fill, OxyColor stroke, double thickness, double[] dashArray, LineJoin lineJoin, bool aliased)
        {
            if (points == null || points.Count < 2)
            {
                return;
            }
            this.g.SmoothingMode = aliased ? SmoothingMode.None : SmoothingMode.HighQuality;
            var pts = ToPoints(points);
            if (fill.IsVisible())
            {
                using (var brush = new SolidBrush(ToColor(fill)))
                {
                    this.g.FillPolygon(brush, pts);
                }
            }
            if (stroke.IsVisible() && thickness > 0)
            {
                using (var pen = CreatePen(stroke, thickness, dashArray, lineJoin))
                {
                    this.g.DrawPolygon(pen, pts);
                }
            }
        }

        public void DrawPolygons(IList<IList<ScreenPoint>> polygons, OxyColor fill, OxyColor stroke, double thickness, double[] dashArray, LineJoin lineJoin, bool aliased)
        {
            foreach (var polygon in polygons)
            {
                this.DrawPolygon(polygon, fill, stroke, thickness, dashArray, lineJoin, aliased);
            }
        }

        public void DrawRectangle(OxyRect rectangle, OxyColor fill, OxyColor stroke, double thickness)
        {
            var rect = ToRect(rectangle);
            if (fill.IsVisible())
            {
                using (var brush = new SolidBrush(ToColor(fill)))
                {
                    this.g.FillRectangle(brush, rect);
                }
            }
            if (stroke.IsVisible() && thickness > 0)
            {
                using (var pen = CreatePen(stroke, thickness, null, LineJoin.Miter))
                {
                    this.g.DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height);
                }
            }
        }

        public void DrawRectangles(IList<OxyRect> rectangles, OxyColor fill, OxyColor stroke, double thickness)
        {
            foreach (var r in rectangles)
            {
                this.DrawRectangle(r, fill, stroke, thickness);
            }
        }

        public void DrawText(ScreenPoint p, string text, OxyColor fill, string fontFamily, double fontSize, double fontWeight, double rotation, HorizontalAlignment horizontalAlignment, VerticalAlignment verticalAlignment, OxySize? maxSize)
        {
            if (string.IsNullOrEmpty(text) || !fill.IsVisible())
            {
                return;
            }
            using (var font = CreateFont(fontFamily, fontSize, fontWeight))
            using (var brush = new SolidBrush(ToColor(fill)))
            using (var format = new StringFormat(StringFormat.GenericTypographic) { FormatFlags = StringFormatFlags.MeasureTrailingSpaces })
            {
                var size = this.g.MeasureString(text, font, PointF.Empty, format);
                if (maxSize.HasValue)
                {
                    size.Width = Math.Min(size.Width, (float)maxSize.Value.Width);
                    size.Height = Math.Min(size.Height, (float)maxSize.Value.Height);
                }
                float dx = horizontalAlignment == HorizontalAlignment.Center ? -size.Width / 2 : horizontalAlignment == HorizontalAlignment.Right ? -size.Width : 0;
                float dy = verticalAlignment == VerticalAlignment.Middle ? -size.Height / 2 : verticalAlignment == VerticalAlignment.Bottom ? -size.Height : 0;
                var state = this.g.Save();
                this.g.TranslateTransform((float)p.X, (float)p.Y);
                if (Math.Abs(rotation) > double.Epsilon)
                {
                    this.g.RotateTransform((float)rotation);
                }
                this.g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
                this.g.DrawString(text, font, brush, new RectangleF(dx, dy, size.Width + 1, size.Height + 1), format);
                this.g.Restore(state);
            }
        }

        public OxySize MeasureText(string text, string fontFamily, double fontSize, double fontWeight)
        {
            if (string.IsNullOrEmpty(text))
            {
                return OxySize.Empty;
            }
            using (var font = CreateFont(fontFamily, fontSize, fontWeight))
            using (var format = new StringFormat(StringFormat.GenericTypographic) { FormatFlags = StringFormatFlags.MeasureTrailingSpaces })
            {
                if (this.g == null)
                {
                    using (var bmp = new Bitmap(1, 1))
                    using (var tmp = Graphics.FromImage(bmp))
                    {
                        var s0 = tmp.MeasureString(text, font, PointF.Empty, format);
                        return new OxySize(s0.Width, s0.Height);
                    }
                }
                var s = this.g.MeasureString(text, font, PointF.Empty, format);
                return new OxySize(s.Width, s.Height);
            }
        }

        public void DrawImage(OxyImage source, double srcX, double srcY, double srcWidth, double srcHeight, double destX, double destY, double destWidth, double destHeight, double opacity, bool interpolate)
        {
            if (source == null)
            {
                return;
            }
            if (!this.imageCache.TryGetValue(source, out var image))
            {
                try
                {
                    image = Image.FromStream(new MemoryStream(source.GetData()));
                }
                catch (Exception)
                {
                    return;
                }
                this.imageCache[source] = image;
            }
            using (var attributes = new ImageAttributes())
            {
                var matrix = new ColorMatrix { Matrix33 = (float)opacity };
                attributes.SetColorMatrix(matrix);
                this.g.InterpolationMode = interpolate ? InterpolationMode.HighQualityBicubic : InterpolationMode.NearestNeighbor;
                this.g.DrawImage(image, new Rectangle((int)Math.Round(destX), (int)Math.Round(destY), (int)Math.Round(destWidth), (int)Math.Round(destHeight)),
                    (float)srcX, (float)srcY, (float)srcWidth, (float)srcHeight, GraphicsUnit.Pixel, attributes);
            }
        }

        public bool SetClip(OxyRect clippingRectangle)
        {
            this.g.SetClip(ToRect(clippingRectangle));
            return true;
        }

        public void ResetClip()
        {
            this.g.ResetClip();
        }

        public void SetToolTip(string text)
        {
        }

        private static Color ToColor(OxyColor c)
        {
            return Color.FromArgb(c.A, c.R, c.G, c.B);
        }

        private static RectangleF ToRect(OxyRect r)
        {
            return new RectangleF((float)r.Left, (float)r.Top, (float)r.Width, (float)r.Height);
        }

        private static PointF[] ToPoints(IList<ScreenPoint> points)
        {
            return points.Select(p => new PointF((float)p.X, (float)p.Y)).ToArray();
        }

        private static Pen CreatePen(OxyColor stroke, double thickness, double[] dashArray, LineJoin lineJoin)
        {
            var pen = new Pen(ToColor(stroke), (float)thickness);
            if (dashArray != null && dashArray.Length > 1 && dashArray.All(d => d > 0))
            {
                pen.DashPattern = dashArray.Select(d => (float)d).ToArray();
            }
            pen.LineJoin = lineJoin == LineJoin.Round ? System.Drawing.Drawing2D.LineJoin.Round : lineJoin == LineJoin.Bevel ? System.Drawing.Drawing2D.LineJoin.Bevel : System.Drawing.Drawing2D.LineJoin.Miter;
            return pen;
        }

        private static Font CreateFont(string fontFamily, double fontSize, double fontWeight)
        {
            var style = fontWeight >= FontWeights.Bold ? FontStyle.Bold : FontStyle.Regular;
            float size = (float)(fontSize > 0 ? fontSize : 12) * 0.75f;
            try
            {
                return new Font(string.IsNullOrEmpty(fontFamily) ? FontFamily.GenericSansSerif.Name : fontFamily, size, style, GraphicsUnit.Point);
            }
            catch (ArgumentException)
            {
                return new Font(FontFamily.GenericSansSerif, size, style, GraphicsUnit.Point);
            }
        }
    }
}
