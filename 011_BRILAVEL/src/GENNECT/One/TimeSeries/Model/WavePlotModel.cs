namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    using OxyPlot;
    using System;

    /// <summary>
    /// This plot model raises PlotPaintEvent after every render, so subscribers can draw overlays.
    /// </summary>
    public class WavePlotModel : PlotModel
    {
        /// <summary>
        /// Width and Height are the render size passed to RenderOverride, not the plot area.
        /// </summary>
        public class PlotPaintEventArgs : EventArgs
        {
            public IRenderContext Rc
            {
                get;
                set;
            }

            public double Width
            {
                get;
                set;
            }

            public double Height
            {
                get;
                set;
            }
        }

        /// <param name="e">イベントデータ</param>
        public delegate void PlotPaintEventHandler(object sender, PlotPaintEventArgs e);

        public event PlotPaintEventHandler PlotPaintEvent;

        /// <summary>
        /// Initializes a new instance of the <see cref="WavePlotModel"/> class.
        /// </summary>
        public WavePlotModel()
        {
        }

        /// <summary>
        /// Resets the horizontal axes only (zoom and pan back to their range).
        /// </summary>
        public void ResetAllHorizontalAxes()
        {
            foreach (var axis in this.Axes)
            {
                if (axis.IsHorizontal())
                {
                    axis.Reset();
                }
            }
        }

        /// <summary>
        /// Resets the vertical axes only (zoom and pan back to their range).
        /// </summary>
        public void ResetAllVertialAxes()
        {
            foreach (var axis in this.Axes)
            {
                if (axis.IsVertical())
                {
                    axis.Reset();
                }
            }
        }

        /// <summary>
        /// The render override.
        /// </summary>
        /// <param name="rc">
        /// The rc.
        /// </param>
        /// <param name="width">
        /// The width.
        /// </param>
        /// <param name="height">
        /// The height.
        /// </param>
        protected override void RenderOverride(IRenderContext rc, double width, double height)
        {
            base.RenderOverride(rc, width, height);

            // The event is raised after the base render, so anything drawn in handlers appears on
            // top of the chart.
            this.OnPlotModelEvent(new PlotPaintEventArgs { Rc = rc, Width = width, Height = height });
        }
        /// <summary>
        /// 描画イベントを発行します。
        /// </summary>
        /// <param name="e"></param>
        private void OnPlotModelEvent(PlotPaintEventArgs e)
        {
            // This is raised on the render path, so handlers should return quickly.
            PlotPaintEvent?.Invoke(this, e);
        }
    }
}
