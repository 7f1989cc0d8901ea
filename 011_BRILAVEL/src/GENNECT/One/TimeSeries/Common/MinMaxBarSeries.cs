/*
 * Draws aggregated channel data as min/max bars on OxyPlot axes, taking the intervals from the
 * Items list. Render turns each shown item into screen space and draws a filled box from its
 * minimum up to its top, or a single vertical line when the box would be under one pixel wide.
 * GetNearestPoint points the tracker at the item whose top-centre lies closest to the mouse.
 * UpdateMaxMin sizes the axes to the same extent that Render draws, so no bar is cut off by
 * auto-ranging.
 */
using OxyPlot;
using OxyPlot.Series;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Common
{
    /// <summary>
    /// One aggregated interval of a channel: X0..X1 in time, Y0 (minimum) to Y1 (top of the box),
    /// the maximum Value, and whether the interval is drawn.
    /// </summary>
    public class MinMaxBarItem
    {
        public MinMaxBarItem(double x0, double y0, double x1, double y1, double value, bool show)
        {
            this.X0 = x0;
            this.Y0 = y0;
            this.X1 = x1;
            this.Y1 = y1;
            this.Value = value;
            this.Show = show;
        }

        public double X0 { get; set; }
        public double Y0 { get; set; }
        public double X1 { get; set; }
        public double Y1 { get; set; }
        public double Value { get; set; }
        public bool Show { get; set; }
    }

    /// <summary>
    /// Series drawing aggregated data as min/max bars (OxyPlot.Core 2.0.0): each shown item is a
    /// box from X0 to X1 spanning its minimum to its maximum; an item of zero width is a vertical line.
    /// </summary>
    public class MinMaxBarSeries : XYAxisSeries
    {
        public MinMaxBarSeries()
        {
            // The list is created once here and has a private setter, so callers add items to it
            // rather than replacing it.
            this.Items = new List<MinMaxBarItem>();
            this.FillColor = OxyColors.Automatic;
            this.StrokeColor = OxyColors.Automatic;
            this.StrokeThickness = 1;
        }

        public List<MinMaxBarItem> Items { get; private set; }

        public OxyColor FillColor { get; set; }

        public OxyColor StrokeColor { get; set; }

        /// <summary>Color of the series (the stroke color).</summary>
        public OxyColor Color
        {
            get { return this.StrokeColor; }
            set { this.StrokeColor = value; }
        }

        public double StrokeThickness { get; set; }

        /// <summary>
        /// An automatic fill resolves to SteelBlue, and an automatic stroke takes the actual fill,
        /// so a series with neither color set draws both in SteelBlue.
        /// </summary>
        public OxyColor ActualFillColor => this.FillColor.IsAutomatic() ? OxyColors.SteelBlue : this.FillColor;

        public OxyColor ActualStrokeColor => this.StrokeColor.IsAutomatic() ? this.ActualFillColor : this.StrokeColor;

        public override void Render(IRenderContext rc)
        {
            // An empty list returns before the clipping rectangle and colors are computed.
            if (this.Items.Count == 0)
            {
                return;
            }

            var clippingRect = this.GetClippingRect();
            // Index -1 asks the selection logic about the series as a whole rather than about one
            // item, so every bar gets the same colors.
            var fill = this.GetSelectableFillColor(this.ActualFillColor, -1);
            var stroke = this.GetSelectableColor(this.ActualStrokeColor, -1);
            foreach (var item in this.Items)
            {
                // Hidden items are skipped, and so are items with a corner the axes cannot place,
                // such as a NaN value.
                if (!item.Show || !this.IsValidPoint(item.X0, item.Y0) || !this.IsValidPoint(item.X1, item.Value))
                {
                    continue;
                }

                // The box reaches the higher of Value and Y1; for example, Value 5 and Y1 4 give a
                // top of 5.
                double top = System.Math.Max(item.Value, item.Y1);
                var p0 = this.Transform(item.X0, item.Y0);
                var p1 = this.Transform(item.X1, top);
                // When X0 and X1 land less than one pixel apart (for example at 100.2 and 100.7),
                // a rectangle would be invisible, so a vertical line at p0.X from the minimum to
                // the top is drawn instead.
                if (System.Math.Abs(p1.X - p0.X) < 1)
                {
                    rc.DrawClippedLineSegments(clippingRect, new[] { p0, new ScreenPoint(p0.X, p1.Y) }, stroke, this.StrokeThickness, null, LineJoin.Miter, true);
                    continue;
                }

                // The rectangle is built from two opposite corners, so it does not matter that p0
                // is the lower-left corner and p1 the upper-right.
                var rect = new OxyRect(p0, p1);
                rc.DrawClippedRectangleAsPolygon(clippingRect, rect, fill, stroke, this.StrokeThickness);
            }
        }

        public override void RenderLegend(IRenderContext rc, OxyRect legendBox)
        {
            double xmid = (legendBox.Left + legendBox.Right) / 2;
            double ymid = (legendBox.Top + legendBox.Bottom) / 2;
            // The legend symbol is half the box's width and 80% of its height, centred; a 40×20
            // legend box gives a 20×16 rectangle.
            var rect = new OxyRect(xmid - legendBox.Width * 0.25, ymid - legendBox.Height * 0.4, legendBox.Width * 0.5, legendBox.Height * 0.8);
            rc.DrawRectangleAsPolygon(rect, this.ActualFillColor, this.ActualStrokeColor, this.StrokeThickness);
        }

        public override TrackerHitResult GetNearestPoint(ScreenPoint point, bool interpolate)
        {
            TrackerHitResult best = null;
            double bestDistance = double.MaxValue;
            for (int i = 0; i < this.Items.Count; i++)
            {
                var item = this.Items[i];
                if (!item.Show)
                {
                    continue;
                }
                // Distance is measured to the middle of the item's X range at its Value height.
                // Squared distance is enough for comparing. A strict less-than keeps the earlier
                // item on a tie, and the method returns null when no item is shown.
                var sp = this.Transform((item.X0 + item.X1) / 2, item.Value);
                double d = sp.DistanceToSquared(point);
                if (d < bestDistance)
                {
                    bestDistance = d;
                    best = new TrackerHitResult
                    {
                        Series = this,
                        DataPoint = new DataPoint((item.X0 + item.X1) / 2, item.Value),
                        Position = sp,
                        Item = item,
                        Index = i,
                        Text = string.Empty,
                    };
                }
            }
            return best;
        }

        protected override void UpdateMaxMin()
        {
            base.UpdateMaxMin();
            // Each item widens the range to X0..X1 in X and to Y0..max(Value, Y1) in Y, the same
            // extent Render draws.
            this.InternalUpdateMaxMin(this.Items, i => i.X0, i => i.X1, i => i.Y0, i => System.Math.Max(i.Value, i.Y1));
        }
    }
}
