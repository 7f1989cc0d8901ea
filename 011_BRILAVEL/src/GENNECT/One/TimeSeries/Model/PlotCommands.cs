namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    using OxyPlot;
    using OxyPlot.Annotations;
    using OxyPlot.Axes;

    /// <summary>
    /// Provides commonly used <see cref="IPlotView" /> commands, including zooming and panning.
    /// </summary>
    public static class MultipleAxesPlotCommands
    {
        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyMouseWheelEventArgs}" /> that zooms both axes when the mouse wheel is turned.
        /// </summary>
        public static IViewCommand<OxyMouseWheelEventArgs> MultipleAxesZoomWheel { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyMouseWheelEventArgs}" /> that zooms both axes when the mouse wheel is turned.
        /// </summary>
        public static IViewCommand<OxyMouseWheelEventArgs> MultipleAxesZoomWheelFine { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyMouseEventArgs}" /> that zooms in around the current mouse position.
        /// </summary>
        public static IViewCommand<OxyMouseEventArgs> MultipleAxesZoomInAt { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyMouseEventArgs}" /> that zooms out around the current mouse position.
        /// </summary>
        public static IViewCommand<OxyMouseEventArgs> MultipleAxesZoomOutAt { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyMouseDownEventArgs}" /> that pans both axes.
        /// </summary>
        public static IViewCommand<OxyMouseDownEventArgs> MultipleAxesPanAt { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyMouseDownEventArgs}" /> that zooms a rectangle specified with the mouse.
        /// </summary>
        public static IViewCommand<OxyMouseDownEventArgs> MultipleAxesZoomRectangle { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyKeyEventArgs}" /> that pans both axes left.
        /// </summary>
        public static IViewCommand<OxyKeyEventArgs> MultipleAxesPanLeft { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyKeyEventArgs}" /> that pans both axes right.
        /// </summary>
        public static IViewCommand<OxyKeyEventArgs> MultipleAxesPanRight { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyKeyEventArgs}" /> that pans both axes up.
        /// </summary>
        public static IViewCommand<OxyKeyEventArgs> MultipleAxesPanUp { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyKeyEventArgs}" /> that pans both axes down.
        /// </summary>
        public static IViewCommand<OxyKeyEventArgs> MultipleAxesPanDown { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyKeyEventArgs}" /> that pans both axes left (fine).
        /// </summary>
        public static IViewCommand<OxyKeyEventArgs> MultipleAxesPanLeftFine { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyKeyEventArgs}" /> that pans both axes right (fine).
        /// </summary>
        public static IViewCommand<OxyKeyEventArgs> MultipleAxesPanRightFine { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyKeyEventArgs}" /> that pans both axes up (fine).
        /// </summary>
        public static IViewCommand<OxyKeyEventArgs> MultipleAxesPanUpFine { get; private set; }

        /// <summary>
        /// Identifies the <see cref="IViewCommand{OxyKeyEventArgs}" /> that pans both axes down (fine).
        /// </summary>
        public static IViewCommand<OxyKeyEventArgs> MultipleAxesPanDownFine { get; private set; }

        /// <summary>
        /// Initializes static members of the <see cref="MultipleAxesPlotCommands" /> class.
        /// </summary>
        static MultipleAxesPlotCommands()
        {
            // The wheel step is Delta * 1e-3 * 0.1; a typical 120-unit notch gives 0.012, so each
            // notch scales the range by a factor of 1.012.
            MultipleAxesZoomWheel = new DelegatePlotCommand<OxyMouseWheelEventArgs>(
                (view, controller, args) =>
                    HandleMultipleAxesZoomByWheel(view, args, 1 / 10d));

            // Ctrl+wheel is bound here, and FineControl is also true then. A 120-unit notch gives
            // 120 * 1e-3 * 0.01 * 3 = 0.0036.
            MultipleAxesZoomWheelFine = new DelegatePlotCommand<OxyMouseWheelEventArgs>(
                (view, controller, args) =>
                    HandleMultipleAxesZoomByWheel(view, args, 1 / 100d));

            // A positive step zooms in and a negative step zooms out, both around the mouse
            // position.
            MultipleAxesZoomInAt = new DelegatePlotCommand<OxyMouseEventArgs>(
                (view, controller, args) => HandleMultipleAxesZoomAt(view, args, 0.05));

            MultipleAxesZoomOutAt = new DelegatePlotCommand<OxyMouseEventArgs>(
                (view, controller, args) => HandleMultipleAxesZoomAt(view, args, -0.05));

            // A fresh manipulator is created per gesture, so no drag state carries over between
            // presses.
            MultipleAxesPanAt = new DelegatePlotCommand<OxyMouseDownEventArgs>(
                (view, controller, args) =>
                    controller.AddMouseManipulator(view, new MultipleAxesPanManipulator(view), args));

            MultipleAxesZoomRectangle = new DelegatePlotCommand<OxyMouseDownEventArgs>(
                (view, controller, args) =>
                    controller.AddMouseManipulator(view, new MultipleAxesZoomRectangleManipulator(view), args));

            // The fraction is of the plot area size. A positive dx moves the content so the view
            // shifts left; the sign is reversed for right.
            MultipleAxesPanLeft = new DelegatePlotCommand<OxyKeyEventArgs>(
                (view, controller, args) => HandlePan(view, 0.1, 0));

            MultipleAxesPanRight = new DelegatePlotCommand<OxyKeyEventArgs>(
                (view, controller, args) => HandlePan(view, -0.1, 0));

            // The vertical signs are inverted relative to the names because screen Y grows
            // downward.
            MultipleAxesPanUp = new DelegatePlotCommand<OxyKeyEventArgs>(
                (view, controller, args) => HandlePan(view, 0, -0.1));

            MultipleAxesPanDown = new DelegatePlotCommand<OxyKeyEventArgs>(
                (view, controller, args) => HandlePan(view, 0, 0.1));

            MultipleAxesPanLeftFine = new DelegatePlotCommand<OxyKeyEventArgs>(
                (view, controller, args) => HandlePan(view, 0.01, 0));

            MultipleAxesPanRightFine = new DelegatePlotCommand<OxyKeyEventArgs>(
                (view, controller, args) => HandlePan(view, -0.01, 0));

            MultipleAxesPanUpFine = new DelegatePlotCommand<OxyKeyEventArgs>(
                (view, controller, args) => HandlePan(view, 0, -0.01));

            MultipleAxesPanDownFine = new DelegatePlotCommand<OxyKeyEventArgs>(
                (view, controller, args) => HandlePan(view, 0, 0.01));
        }

        /// <summary>
        /// The set default commands.
        /// </summary>
        /// <param name="view">
        /// The view.
        /// </param>
        public static void SetDefaultMultipleAxesCommands(IPlotView view)
        {
            // Ctrl+wheel gets the fine command, which is also tripled by FineControl inside the
            // manipulator.
            view.ActualController.BindMouseWheel(OxyModifierKeys.None, MultipleAxesZoomWheel);
            view.ActualController.BindMouseWheel(OxyModifierKeys.Control, MultipleAxesZoomWheelFine);

            view.ActualController.BindMouseDown(OxyMouseButton.XButton1, MultipleAxesZoomInAt);
            view.ActualController.BindMouseDown(OxyMouseButton.XButton2, MultipleAxesZoomOutAt);

            // Alt+Left is an alternative pan gesture where no right button is available.
            view.ActualController.BindMouseDown(OxyMouseButton.Right, MultipleAxesPanAt);
            view.ActualController.BindMouseDown(OxyMouseButton.Left, OxyModifierKeys.Alt, MultipleAxesPanAt);

            // Ctrl+Alt+Left is the rectangle zoom alternative, kept separate from Alt+Left, which
            // pans.
            view.ActualController.BindMouseDown(OxyMouseButton.Middle, MultipleAxesZoomRectangle);
            view.ActualController.BindMouseDown(
                OxyMouseButton.Right, OxyModifierKeys.Control, MultipleAxesZoomRectangle);
            view.ActualController.BindMouseDown(
                OxyMouseButton.Left, OxyModifierKeys.Control | OxyModifierKeys.Alt, MultipleAxesZoomRectangle);
        }

        #region メソッド

        /// <summary>
        /// The handle multiple axes zoom at.
        /// </summary>
        /// <param name="view">
        /// The view.
        /// </param>
        /// <param name="args">
        /// The args.
        /// </param>
        /// <param name="delta">
        /// The delta.
        /// </param>
        private static void HandleMultipleAxesZoomAt(IPlotView view, OxyMouseEventArgs args, double delta)
        {
            // The manipulator is used for a single step only: Started applies the zoom and nothing
            // else is called on it.
            var step = new MultipleAxesZoomStepManipulator(view)
                           {
                               Step = delta,
                               FineControl = args.IsControlDown
                           };

            step.Started(args);
        }

        /// <summary>
        /// The handle multiple axes zoom by wheel.
        /// </summary>
        /// <param name="view">
        /// The view.
        /// </param>
        /// <param name="args">
        /// The args.
        /// </param>
        /// <param name="factor">
        /// The factor.
        /// </param>
        private static void HandleMultipleAxesZoomByWheel(
            IPlotView view,
            OxyMouseWheelEventArgs args,
            double factor = 1.0d)
        {
            // Delta is signed, so the wheel direction decides whether this zooms in or out.
            var step = new MultipleAxesZoomStepManipulator(view)
                           {
                               Step = args.Delta * 1.0E-3 * factor,
                               FineControl = args.IsControlDown
                           };

            step.Started(args);
        }

        /// <summary>
        /// The handle pan.
        /// </summary>
        /// <param name="view">
        /// The view.
        /// </param>
        /// <param name="dx">
        /// The dx.
        /// </param>
        /// <param name="dy">
        /// The dy.
        /// </param>
        private static void HandlePan(IPlotView view, double dx, double dy)
        {
            // The fractions are turned into pixels so the pan distance is relative to the current
            // plot size.
            dx *= view.ActualModel.PlotArea.Width;
            dy *= view.ActualModel.PlotArea.Height;
            view.ActualModel.PanAllAxes(dx, dy);
            // false means only a redraw, with no data refresh.
            view.InvalidatePlot(false);
        }
        #endregion
    }

    /// <summary>
    /// 軸を拡大・縮小します。
    /// </summary>
    public class MultipleAxesZoomStepManipulator : MouseManipulator
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="MultipleAxesZoomStepManipulator"/> class.
        /// </summary>
        /// <param name="plotView">
        /// The plot view.
        /// </param>
        public MultipleAxesZoomStepManipulator(IPlotView plotView)
            : base(plotView)
        {
        }

        /// <summary>
        /// Gets or sets a value indicating whether fine control.
        /// </summary>
        public bool FineControl { get; set; }

        /// <summary>
        /// Gets or sets the step.
        /// </summary>
        public double Step { get; set; }

        /// <summary>
        /// The started.
        /// </summary>
        /// <param name="e">
        /// The e.
        /// </param>
        public override void Started(OxyMouseEventArgs e)
        {
            // This applies the whole zoom on the start event, because a step has no drag phase.
            base.Started(e);

            // check if at least a single axis is zoomable
            var isZoomable = false;
            foreach (var axis in this.PlotView.ActualModel.Axes)
            {
                isZoomable = isZoomable || axis != null && axis.IsZoomEnabled;
            }

            // When no axis allows zoom, nothing changes and the event is left unhandled for other
            // handlers.
            if (!isZoomable)
            {
                return;
            }

            double factor = this.Step;
            if (this.FineControl)
            {
                // FineControl triples the step, so a wheel step stays proportional to the finer
                // factor.
                factor *= 3.0;
            }

            var actualFactor = 1 + factor;
            // The factor is clamped so that a large negative step cannot give a zero or negative
            // scale. For example, a step of -1.5 would give -0.5 and becomes 0.1.
            if (actualFactor < 0.1)
            {
                actualFactor = 0.1;
            }

            // Inside the plot area, the start position picks which axes react. Outside it, only
            // the axes under the mouse react.
            if (PlotView.ActualModel.PlotArea.Contains(e.Position))
            {
                var plotArea = this.PlotView.ActualModel.PlotArea;
                var bottomRect = plotArea;
                var leftRect = plotArea;
                {
                    // The bands are 5% of the plot size. For a 400 px tall plot, the bottom band
                    // is the lowest 20 px.
                    var rate = 0.05;
                    var height = plotArea.Height * rate;
                    bottomRect = new OxyRect(bottomRect.Left, plotArea.Bottom - height, bottomRect.Width, height);
                    var width = plotArea.Width * rate;
                    leftRect = new OxyRect(leftRect.Left, leftRect.Top, width, leftRect.Height);
                }

                // The bottom band is tested first, so a point in both bands counts as bottom.
                if (bottomRect.Contains(e.Position))
                {
                    // Zoom only X axes
                    foreach (var axis in PlotView.ActualModel.Axes)
                    {
                        if (axis.IsHorizontal())
                        {
                            MultipleAxesZoomStepManipulator.ZoomAxisAt(axis, actualFactor, e.Position);
                        }
                    }
                }
                else if (leftRect.Contains(e.Position))
                {
                    // Zoom only Y axes
                    foreach (var axis in PlotView.ActualModel.Axes)
                    {
                        if (axis.IsVertical())
                        {
                            MultipleAxesZoomStepManipulator.ZoomAxisAt(axis, actualFactor, e.Position);
                        }
                    }
                }
                else
                {
                    // Zoom all axes
                    foreach (var axis in PlotView.ActualModel.Axes)
                    {
                        // Null and non-zoomable axes are filtered out inside ZoomAxisAt.
                        MultipleAxesZoomStepManipulator.ZoomAxisAt(axis, actualFactor, e.Position);
                    }
                }
            }
            else
            {
                // XAxis and YAxis are the axes the base manipulator found at the start position;
                // either may be null.
                MultipleAxesZoomStepManipulator.ZoomAxisAt(this.XAxis, actualFactor, e.Position);
                MultipleAxesZoomStepManipulator.ZoomAxisAt(this.YAxis, actualFactor, e.Position);
            }

            // Only ranges change here, so the data is not updated.
            this.PlotView.InvalidatePlot(false);
            // The event is marked handled so other bindings do not also act on it.
            e.Handled = true;
        }

        /// <summary>
        /// The zoom axis at.
        /// </summary>
        /// <param name="axis">
        /// The axis.
        /// </param>
        /// <param name="factor">
        /// The factor.
        /// </param>
        /// <param name="position">
        /// The position.
        /// </param>
        private static void ZoomAxisAt(Axis axis, double factor, ScreenPoint position)
        {
            if (axis != null && axis.IsZoomEnabled)
            {
                if (axis.IsHorizontal())
                {
                    // Each axis transforms the screen point itself, so axes with different ranges
                    // each zoom around the same screen position.
                    var value = axis.InverseTransform(position.X);
                    axis.ZoomAt(factor, value);
                }
                else if (axis.IsVertical())
                {
                    var value = axis.InverseTransform(position.Y);
                    axis.ZoomAt(factor, value);
                }
            }
        }
    }

    /// <summary>
    /// This pans only the axes chosen when the drag starts, based on where the press lands in the
    /// plot.
    /// </summary>
    public class MultipleAxesPanManipulator : MouseManipulator
    {
        #region コンストラクタ

        /// <summary>
        /// Initializes a new instance of the <see cref="MultipleAxesPanManipulator"/> class.
        /// </summary>
        /// <param name="plotView">
        /// The plot View.
        /// </param>
        public MultipleAxesPanManipulator(IPlotView plotView)
            : base(plotView)
        {
        }
        #endregion
        #region プロパティ

        /// <summary>
        /// Gets or sets the previous position.
        /// </summary>
        private ScreenPoint PreviousPosition { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether IsPan Enabled.
        /// </summary>
        private bool IsPanEnabled { get; set; }

        /// <summary>
        /// Gets or sets the axes to pan.
        /// </summary>
        private List<Axis> AxesToPan { get; set; }
        #endregion

        #region メソッド

        /// <summary>
        /// The completed.
        /// </summary>
        /// <param name="e">
        /// The e.
        /// </param>
        public override void Completed(OxyMouseEventArgs e)
        {
            base.Completed(e);
            if (!this.IsPanEnabled)
            {
                return;
            }

            // After a pan, the cursor goes back to the pan shape when mouse selection is active in
            // the wave display settings, otherwise to the default.
            var wm = WaveViewerModel.GetInstance();
            var ml = wm.LayoutMeta;
            if (ml.Window.Display.Wave.MouseSelect)
            {
                this.View.SetCursorType(CursorType.Pan);
            }
            else
            {
                this.View.SetCursorType(CursorType.Default);
            }

            e.Handled = true;
        }

        /// <summary>
        /// The delta.
        /// </summary>
        /// <param name="e">
        /// The e.
        /// </param>
        public override void Delta(OxyMouseEventArgs e)
        {
            base.Delta(e);
            // AxesToPan stays empty when the start point yields no pannable axis, and then the
            // drag does nothing.
            if (!this.IsPanEnabled || this.AxesToPan == null || this.AxesToPan.Count == 0)
            {
                return;
            }

            foreach (var axis in this.AxesToPan)
            {
                // Panning between consecutive positions instead of from the start keeps each step
                // incremental.
                axis.Pan(this.PreviousPosition, e.Position);
            }

            this.PlotView.InvalidatePlot(false);
            // The previous position is updated only after panning, so the next delta is measured
            // from here.
            this.PreviousPosition = e.Position;
            e.Handled = true;
        }

        /// <summary>
        /// The started.
        /// </summary>
        /// <param name="e">
        /// The e.
        /// </param>
        public override void Started(OxyMouseEventArgs e)
        {
            base.Started(e);
            this.PreviousPosition = e.Position;

            // State is reset here because Started rebuilds the list for each gesture.
            this.IsPanEnabled = false;
            this.AxesToPan = new List<Axis>();

            foreach (var axis in this.PlotView.ActualModel.Axes)
            {
                this.IsPanEnabled = this.IsPanEnabled || axis != null && axis.IsPanEnabled;
            }

            if (this.IsPanEnabled)
            {
                if (PlotView.ActualModel.PlotArea.Contains(e.Position))
                {
                    var plotArea = this.PlotView.ActualModel.PlotArea;
                    var bottomRect = plotArea;
                    var leftRect = plotArea;
                    {
                        var rate = 0.05;
                        var height = plotArea.Height * rate;
                        bottomRect = new OxyRect(bottomRect.Left, plotArea.Bottom - height, bottomRect.Width, height);
                        var width = plotArea.Width * rate;
                        leftRect = new OxyRect(leftRect.Left, leftRect.Top, width, leftRect.Height);
                    }

                    // The band and priority rules match the step zoom: the bottom band means
                    // horizontal axes, the left band vertical axes, elsewhere all axes.
                    if (bottomRect.Contains(e.Position))
                    {
                        foreach (var axis in this.PlotView.ActualModel.Axes)
                        {
                            if (axis != null && axis.IsPanEnabled && axis.IsHorizontal())
                            {
                                this.AxesToPan.Add(axis);
                            }
                        }
                    }
                    else if (leftRect.Contains(e.Position))
                    {
                        foreach (var axis in this.PlotView.ActualModel.Axes)
                        {
                            if (axis != null && axis.IsPanEnabled && axis.IsVertical())
                            {
                                this.AxesToPan.Add(axis);
                            }
                        }
                    }
                    else
                    {
                        foreach (var axis in this.PlotView.ActualModel.Axes)
                        {
                            if (axis != null && axis.IsPanEnabled)
                            {
                                this.AxesToPan.Add(axis);
                            }
                        }
                    }
                }
                else
                {
                    // Outside the plot area, only the axes under the mouse are panned.
                    if (this.XAxis != null && this.XAxis.IsPanEnabled)
                    {
                        this.AxesToPan.Add(this.XAxis);
                    }

                    if (this.YAxis != null && this.YAxis.IsPanEnabled)
                    {
                        this.AxesToPan.Add(this.YAxis);
                    }
                }

                // The cursor changes and the event is handled only when some axis allows panning.
                this.View.SetCursorType(CursorType.Pan);
                e.Handled = true;
            }
        }
        #endregion
    }

    /// <summary>
    /// Use a mouse rectangle to zoom into a plot.
    /// </summary>
    public class MultipleAxesZoomRectangleManipulator : MouseManipulator
    {
        #region コンストラクタ

        /// <summary>
        /// Initializes a new instance of the <see cref="MultipleAxesZoomRectangleManipulator"/> class.
        /// </summary>
        /// <param name="plotView">
        /// The plot view.
        /// </param>
        public MultipleAxesZoomRectangleManipulator(IPlotView plotView)
            : base(plotView)
        {
        }
        #endregion
        #region プロパティ

        /// <summary>
        /// Gets or sets a value indicating whether IsZoomEnabled.
        /// </summary>
        private bool IsZoomEnabled { get; set; }

        /// <summary>
        /// Gets or sets the zoom rectangle.
        /// </summary>
        private OxyRect ZoomRectangle { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether plot model has any zoomable x axis.
        /// </summary>
        private bool PlotModelHasAnyZoomableXAxis { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether plot model has any zoomable y axis.
        /// </summary>
        private bool PlotModelHasAnyZoomableYAxis { get; set; }

        /// <summary>
        /// Outside lies beyond the plot area; None is inside it but in neither band.
        /// </summary>
        private enum PlotAreaType
        {
            Outside = -1,
            None,
            Left,
            Bottom
        }

        private PlotAreaType StartedPlotAreaType { get; set; }
        #endregion
        #region メソッド

        /// <summary>
        /// The completed.
        /// </summary>
        /// <param name="e">
        /// The e.
        /// </param>
        public override void Completed(OxyMouseEventArgs e)
        {
            base.Completed(e);

            if (!this.IsZoomEnabled)
            {
                return;
            }

            // The old-range flags are cleared on every completed drag, so only axes zoomed by this
            // gesture keep them.
            foreach (var axis in this.PlotView.ActualModel.Axes)
            {
                if (axis != null)
                {
                    axis.SetActualOldExist(false);
                }
            }
            this.PlotView.SetCursorType(CursorType.Default);
            this.PlotView.HideZoomRectangle();

            if (this.StartedPlotAreaType != PlotAreaType.Outside)
            {
                if (this.StartedPlotAreaType == PlotAreaType.Bottom)
                {
                    // プロットエリア下側の横方向長
                    if (this.ZoomRectangle.Width > 10)
                    {
                        foreach (var axis in this.PlotView.ActualModel.Axes)
                        {
                            if (axis != null && axis.IsHorizontal())
                            {
                                MultipleAxesZoomRectangleManipulator.ZoomRectangleAxis(
                                    axis, this.ZoomRectangle);
                            }
                        }
                        // true also updates the data for the new ranges.
                        this.PlotView.InvalidatePlot(true);
                    }
                }
                else if (this.StartedPlotAreaType == PlotAreaType.Left)
                {
                    // プロットエリア左側の縦方向長
                    if (this.ZoomRectangle.Height > 10)
                    {
                        foreach (var axis in this.PlotView.ActualModel.Axes)
                        {
                            if (axis != null && axis.IsVertical())
                            {
                                MultipleAxesZoomRectangleManipulator.ZoomRectangleAxis(
                                    axis, this.ZoomRectangle);
                            }
                        }
                        this.PlotView.InvalidatePlot(true);
                    }
                }
                else
                {
                    // 横方向長
                    if (this.ZoomRectangle.Width > 10)
                    {
                        { 
                            // 縦方向長
                            if (this.ZoomRectangle.Height > 10)
                            {
                                foreach (var axis in this.PlotView.ActualModel.Axes)
                                {
                                    MultipleAxesZoomRectangleManipulator.ZoomRectangleAxis(
                                        axis, this.ZoomRectangle);
                                }
                                this.PlotView.InvalidatePlot(true);
                            }
                        }
                    }
                }
            }
            else
            {
                // プロットエリア外
                if (this.XAxis != null && this.XAxis.IsZoomEnabled)
                {
                    // 横方向長
                    if (this.ZoomRectangle.Width > 10)
                    {
                        MultipleAxesZoomRectangleManipulator.ZoomRectangleAxis(
                            this.XAxis, this.ZoomRectangle);
                        this.PlotView.InvalidatePlot(true);
                    }
                }
                if (this.YAxis != null && this.YAxis.IsZoomEnabled)
                {
                    // 縦方向長
                    if (this.ZoomRectangle.Height > 10)
                    { 
                        MultipleAxesZoomRectangleManipulator.ZoomRectangleAxis(
                            this.YAxis, this.ZoomRectangle);
                        this.PlotView.InvalidatePlot(true);
                    }
                }
            }

            e.Handled = true;
        }

        /// <summary>
        /// The delta.
        /// </summary>
        /// <param name="e">
        /// The e.
        /// </param>
        public override void Delta(OxyMouseEventArgs e)
        {
            base.Delta(e);
            if (!this.IsZoomEnabled)
            {
                return;
            }

            var r = this.PlotView.ActualModel.PlotArea;

            // Min and Abs keep the rectangle's width and height non-negative whichever way the
            // drag goes.
            double xx = Math.Min(this.StartPosition.X, e.Position.X);
            double xdx = Math.Abs(this.StartPosition.X - e.Position.X);
            double yy = Math.Min(this.StartPosition.Y, e.Position.Y);
            double ydy = Math.Abs(this.StartPosition.Y - e.Position.Y);

            // Starting in the left band, or when nothing horizontal can zoom, the rectangle spans
            // the full plot width, so only the vertical range changes.
            if (this.XAxis == null || !this.PlotModelHasAnyZoomableXAxis || StartedPlotAreaType == PlotAreaType.Left)
            {
                // ensure the y-axis spans the plot area
                xx = r.Left;
                xdx = r.Width;
            }

            // Starting in the bottom band, the rectangle spans the full plot height, so only the
            // horizontal range changes.
            if (this.YAxis == null || !this.PlotModelHasAnyZoomableYAxis || StartedPlotAreaType == PlotAreaType.Bottom)
            {
                // ensure the x-axis spans the plot area
                yy = r.Top;
                ydy = r.Height;
            }

            this.ZoomRectangle = new OxyRect(xx, yy, xdx, ydy);
            this.PlotView.ShowZoomRectangle(this.ZoomRectangle);
            e.Handled = true;
        }

        /// <summary>
        /// The started.
        /// </summary>
        /// <param name="e">
        /// The e.
        /// </param>
        public override void Started(OxyMouseEventArgs e)
        {
            base.Started(e);

            // All flags are reset because they describe the model's axes at the moment this
            // gesture starts.
            this.IsZoomEnabled = false;
            this.PlotModelHasAnyZoomableXAxis = false;
            this.PlotModelHasAnyZoomableYAxis = false;
            this.StartedPlotAreaType = PlotAreaType.None;

            foreach (var axis in this.PlotView.ActualModel.Axes)
            {
                if (axis != null && axis.IsZoomEnabled)
                {
                    this.IsZoomEnabled = true;

                    if (axis.IsHorizontal())
                    {
                        this.PlotModelHasAnyZoomableXAxis = true;
                    }

                    if (axis.IsVertical())
                    {
                        this.PlotModelHasAnyZoomableYAxis = true;
                    }
                }
            }

            // プロットエリア内
            if (PlotView.ActualModel.PlotArea.Contains(e.Position))
            {
                var plotArea = this.PlotView.ActualModel.PlotArea;
                var bottomRect = plotArea;
                var leftRect = plotArea;
                {
                    var rate = 0.05;
                    var height = plotArea.Height * rate;
                    bottomRect = new OxyRect(bottomRect.Left, plotArea.Bottom - height, bottomRect.Width, height);
                    var width = plotArea.Width * rate;
                    leftRect = new OxyRect(leftRect.Left, leftRect.Top, width, leftRect.Height);
                }

                // プロットエリア下側
                if (bottomRect.Contains(e.Position))
                {
                    this.StartedPlotAreaType = PlotAreaType.Bottom;
                }
                // プロットエリア左側
                else if (leftRect.Contains(e.Position))
                {
                    this.StartedPlotAreaType = PlotAreaType.Left;
                }
                else
                {
                    this.StartedPlotAreaType = PlotAreaType.None;
                }
            }
            else
            {
                this.StartedPlotAreaType = PlotAreaType.Outside;
            }

            if (this.IsZoomEnabled)
            {
                // The rectangle starts with zero size at the press point and grows in Delta.
                this.ZoomRectangle = new OxyRect(
                    this.StartPosition.X, this.StartPosition.Y, 0, 0);
                this.PlotView.ShowZoomRectangle(this.ZoomRectangle);
                this.PlotView.SetCursorType(this.GetManipulationCursorType());
                e.Handled = true;
            }
        }
        #endregion

        private static void ZoomRectangleAxis(Axis axis, OxyRect zoomRectangle)
        {
            if (axis != null && axis.IsZoomEnabled)
            {
                if (axis.IsHorizontal())
                {
                    var x0 = axis.InverseTransform(zoomRectangle.Left);
                    var x1 = axis.InverseTransform(zoomRectangle.Right);
                    // The range before zooming is stored before Zoom changes it, and the flag is
                    // set after.
                    axis.SetActualOldMaximum(axis.ActualMaximum);
                    axis.SetActualOldMinimum(axis.ActualMinimum);
                    axis.Zoom(x0, x1);
                    axis.SetActualOldExist(true);
                }
                else if (axis.IsVertical())
                {
                    // Bottom maps to the lower value because screen Y grows downward, so y0 is
                    // less than y1 on a normal axis.
                    var y0 = axis.InverseTransform(zoomRectangle.Bottom);
                    var y1 = axis.InverseTransform(zoomRectangle.Top);
                    axis.SetActualOldMaximum(axis.ActualMaximum);
                    axis.SetActualOldMinimum(axis.ActualMinimum);
                    axis.Zoom(y0, y1);
                    axis.SetActualOldExist(true);
                }
            }
        }

        /// <summary>
        /// The cursor follows the same rules that Delta uses to constrain the rectangle.
        /// </summary>
        private CursorType GetManipulationCursorType()
        {
            // プロットエリア左側
            if (this.XAxis == null || !this.PlotModelHasAnyZoomableXAxis || StartedPlotAreaType == PlotAreaType.Left)
            {
                return CursorType.ZoomVertical;
            }

            // プロットエリア下側
            if (this.YAxis == null || !this.PlotModelHasAnyZoomableYAxis || StartedPlotAreaType == PlotAreaType.Bottom)
            {
                return CursorType.ZoomHorizontal;
            }

            // プロットエリア内
            return CursorType.ZoomRectangle;
        }
    }
}
