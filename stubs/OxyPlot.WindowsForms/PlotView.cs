// Stand-in for OxyPlot.WindowsForms.PlotView (the WinForms package is not served for OxyPlot 2.0.0):
// a Control that shows an OxyPlot.Core 2.0.0 PlotModel through GraphicsRenderContext and hands
// mouse and key input to the model's controller (zoom, pan, tracker).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace OxyPlot.WindowsForms
{
    /// <summary>
    /// WinForms view of a PlotModel.
    /// </summary>
    public class PlotView : Control, IPlotView
    {
        private readonly GraphicsRenderContext renderContext = new GraphicsRenderContext();
        private readonly object invalidateLock = new object();
        private PlotModel model;
        private PlotModel currentModel;
        private IPlotController defaultController;
        private OxyRect zoomRectangle;
        private bool showZoomRectangle;
        private TrackerHitResult tracker;
        private bool isModelInvalidated;
        private bool updateDataFlag = true;

        public PlotView()
        {
            this.DoubleBuffered = true;
            this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            this.BackColor = Color.White;
            this.PanCursor = Cursors.Hand;
            this.ZoomRectangleCursor = Cursors.SizeNWSE;
            this.ZoomHorizontalCursor = Cursors.SizeWE;
            this.ZoomVerticalCursor = Cursors.SizeNS;
        }

        /// <summary>The plot model shown.</summary>
        [Browsable(false)]
        [DefaultValue(null)]
        public PlotModel Model
        {
            get
            {
                return this.model;
            }
            set
            {
                if (this.model != value)
                {
                    this.model = value;
                    this.OnModelChanged();
                }
            }
        }

        /// <summary>The controller; null means the default PlotController.</summary>
        [Browsable(false)]
        [DefaultValue(null)]
        public IPlotController Controller { get; set; }

        public PlotModel ActualModel => this.currentModel;

        Model IView.ActualModel => this.currentModel;

        public IController ActualController => this.ActualPlotController;

        public IPlotController ActualPlotController => this.Controller ?? (this.defaultController ?? (this.defaultController = new PlotController()));

        public OxyRect ClientArea => new OxyRect(this.ClientRectangle.Left, this.ClientRectangle.Top, this.ClientRectangle.Width, this.ClientRectangle.Height);

        [Category("OxyPlot")]
        public Cursor PanCursor { get; set; }

        [Category("OxyPlot")]
        public Cursor ZoomRectangleCursor { get; set; }

        [Category("OxyPlot")]
        public Cursor ZoomHorizontalCursor { get; set; }

        [Category("OxyPlot")]
        public Cursor ZoomVerticalCursor { get; set; }

        public void InvalidatePlot(bool updateData = true)
        {
            lock (this.invalidateLock)
            {
                this.isModelInvalidated = true;
                this.updateDataFlag = this.updateDataFlag || updateData;
            }
            if (this.IsHandleCreated && this.InvokeRequired)
            {
                this.BeginInvoke((Action)this.Invalidate);
            }
            else
            {
                this.Invalidate();
            }
        }

        public void HideTracker()
        {
            this.tracker = null;
            this.Invalidate();
        }

        public void ShowTracker(TrackerHitResult trackerHitResult)
        {
            this.tracker = trackerHitResult;
            this.Invalidate();
        }

        public void HideZoomRectangle()
        {
            this.showZoomRectangle = false;
            this.Invalidate();
        }

        public void ShowZoomRectangle(OxyRect rectangle)
        {
            this.zoomRectangle = rectangle;
            this.showZoomRectangle = true;
            this.Invalidate();
        }

        public void SetClipboardText(string text)
        {
            try
            {
                Clipboard.SetText(text);
            }
            catch (Exception)
            {
            }
        }

        public void SetCursorType(CursorType cursorType)
        {
            switch (cursorType)
            {
                case CursorType.Pan:
                    this.Cursor = this.PanCursor;
                    break;
                case CursorType.ZoomRectangle:
                    this.Cursor = this.ZoomRectangleCursor;
                    break;
                case CursorType.ZoomHorizontal:
                    this.Cursor = this.ZoomHorizontalCursor;
                    break;
                case CursorType.ZoomVertical:
                    this.Cursor = this.ZoomVerticalCursor;
                    break;
                default:
                    this.Cursor = Cursors.Arrow;
                    break;
            }
        }

        protected virtual void OnModelChanged()
        {
            lock (this.invalidateLock)
            {
                if (this.currentModel != null)
                {
                    ((IPlotModel)this.currentModel).AttachPlotView(null);
                    this.currentModel = null;
                }
                if (this.model != null)
                {
                    ((IPlotModel)this.model).AttachPlotView(this);
                    this.currentModel = this.model;
                }
            }
            this.InvalidatePlot(true);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var plotModel = this.currentModel;
            if (plotModel == null)
            {
                return;
            }

            lock (this.invalidateLock)
            {
                if (this.isModelInvalidated)
                {
                    lock (plotModel.SyncRoot)
                    {
                        ((IPlotModel)plotModel).Update(this.updateDataFlag);
                    }
                    this.updateDataFlag = false;
                    this.isModelInvalidated = false;
                }
            }

            lock (plotModel.SyncRoot)
            {
                var background = plotModel.Background.IsVisible() ? plotModel.Background : OxyColor.FromArgb(this.BackColor.A, this.BackColor.R, this.BackColor.G, this.BackColor.B);
                using (var brush = new SolidBrush(Color.FromArgb(background.A, background.R, background.G, background.B)))
                {
                    e.Graphics.FillRectangle(brush, this.ClientRectangle);
                }
                this.renderContext.SetGraphicsTarget(e.Graphics);
                ((IPlotModel)plotModel).Render(this.renderContext, this.ClientRectangle.Width, this.ClientRectangle.Height);
            }

            if (this.showZoomRectangle)
            {
                using (var brush = new SolidBrush(Color.FromArgb(0x40, 0xFF, 0xFF, 0x00)))
                using (var pen = new Pen(Color.Black) { DashPattern = new float[] { 3, 1 } })
                {
                    var r = new RectangleF((float)this.zoomRectangle.Left, (float)this.zoomRectangle.Top, (float)this.zoomRectangle.Width, (float)this.zoomRectangle.Height);
                    e.Graphics.FillRectangle(brush, r);
                    e.Graphics.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
                }
            }

            if (this.tracker != null && !string.IsNullOrEmpty(this.tracker.Text))
            {
                var text = this.tracker.Text;
                var size = e.Graphics.MeasureString(text, this.Font);
                float x = (float)this.tracker.Position.X + 8;
                float y = (float)this.tracker.Position.Y - size.Height - 8;
                x = Math.Max(0, Math.Min(x, this.ClientSize.Width - size.Width - 4));
                y = Math.Max(0, y);
                e.Graphics.FillRectangle(Brushes.LightYellow, x, y, size.Width + 4, size.Height + 4);
                e.Graphics.DrawRectangle(Pens.Black, x, y, size.Width + 4, size.Height + 4);
                e.Graphics.DrawString(text, this.Font, Brushes.Black, x + 2, y + 2);
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            this.Focus();
            this.Capture = true;
            this.ActualPlotController.HandleMouseDown(this, this.ToMouseDownEventArgs(e));
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            this.ActualPlotController.HandleMouseMove(this, this.ToMouseEventArgs(e));
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            this.ActualPlotController.HandleMouseUp(this, this.ToMouseEventArgs(e));
            this.Capture = false;
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            this.ActualPlotController.HandleMouseEnter(this, this.ToMouseEventArgs(this.PointToClient(MousePosition)));
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            this.ActualPlotController.HandleMouseLeave(this, this.ToMouseEventArgs(this.PointToClient(MousePosition)));
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            var args = new OxyMouseWheelEventArgs
            {
                Position = new ScreenPoint(e.X, e.Y),
                ModifierKeys = GetModifiers(),
                Delta = e.Delta,
            };
            this.ActualPlotController.HandleMouseWheel(this, args);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            var args = new OxyKeyEventArgs { ModifierKeys = GetModifiers(), Key = ToOxyKey(e.KeyCode) };
            this.ActualPlotController.HandleKeyDown(this, args);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.renderContext.CleanUp();
            }
            base.Dispose(disposing);
        }

        private OxyMouseDownEventArgs ToMouseDownEventArgs(MouseEventArgs e)
        {
            return new OxyMouseDownEventArgs
            {
                ChangedButton = ToOxyButton(e.Button),
                ClickCount = e.Clicks,
                Position = new ScreenPoint(e.X, e.Y),
                ModifierKeys = GetModifiers(),
            };
        }

        private OxyMouseEventArgs ToMouseEventArgs(MouseEventArgs e)
        {
            return this.ToMouseEventArgs(new Point(e.X, e.Y));
        }

        private OxyMouseEventArgs ToMouseEventArgs(Point p)
        {
            return new OxyMouseEventArgs { Position = new ScreenPoint(p.X, p.Y), ModifierKeys = GetModifiers() };
        }

        private static OxyMouseButton ToOxyButton(MouseButtons button)
        {
            switch (button)
            {
                case MouseButtons.Left: return OxyMouseButton.Left;
                case MouseButtons.Middle: return OxyMouseButton.Middle;
                case MouseButtons.Right: return OxyMouseButton.Right;
                case MouseButtons.XButton1: return OxyMouseButton.XButton1;
                case MouseButtons.XButton2: return OxyMouseButton.XButton2;
                default: return OxyMouseButton.None;
            }
        }

        private static OxyModifierKeys GetModifiers()
        {
            var keys = OxyModifierKeys.None;
            if ((ModifierKeys & Keys.Shift) == Keys.Shift)
            {
                keys |= OxyModifierKeys.Shift;
            }
            if ((ModifierKeys & Keys.Control) == Keys.Control)
            {
                keys |= OxyModifierKeys.Control;
            }
            if ((ModifierKeys & Keys.Alt) == Keys.Alt)
            {
                keys |= OxyModifierKeys.Alt;
            }
            return keys;
        }

        private static OxyKey ToOxyKey(Keys key)
        {
            switch (key)
            {
                case Keys.Return: return OxyKey.Enter;
                case Keys.Back: return OxyKey.Backspace;
                case Keys.PageUp: return OxyKey.PageUp;
                case Keys.PageDown: return OxyKey.PageDown;
                case Keys.Oemplus: return OxyKey.Add;
                case Keys.OemMinus: return OxyKey.Subtract;
            }
            return Enum.TryParse(key.ToString(), out OxyKey oxyKey) ? oxyKey : OxyKey.Unknown;
        }
    }
}
