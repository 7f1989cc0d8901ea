// Stand-in for a DockPanelSuite theme package: DockPanelSuite 3.1.1 (served) holds no public theme,
// and the viewer reads dockPanel.Theme.Skin. This theme gives DockPanel a Skin and a colour
// palette, draws the tool-window captions and the tabs of a pane in plain GDI+, and leaves the
// drag indicators out (DockPanel disables end-user docking under Mono).
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelTheme
{
    /// <summary>A plain theme: captions in the Skin's tool-window gradient colours, flat tabs.</summary>
    public class PlainTheme : ThemeBase
    {
        public PlainTheme()
        {
            Skin = new DockPanelSkin();
            ColorPalette = new DockPanelColorPalette(new PlainPaletteFactory());
            Extender.DockPaneCaptionFactory = new PlainDockPaneCaptionFactory();
            Extender.DockPaneStripFactory = new PlainDockPaneStripFactory();
            Extender.AutoHideStripFactory = new PlainAutoHideStripFactory();
            Extender.AutoHideWindowFactory = new PlainAutoHideWindowFactory();
            Extender.DockWindowFactory = new PlainDockWindowFactory();
            Extender.DockPaneSplitterControlFactory = new PlainDockPaneSplitterControlFactory();
            Extender.WindowSplitterControlFactory = new PlainWindowSplitterControlFactory();
            // The dock, pane and panel indicator factories and the dock outline factory all return
            // null here, while DockPanelSuite's own themes create drag indicators and a dock
            // outline for end-user docking.
            Extender.DockIndicatorFactory = new NoIndicatorFactory();
            Extender.PaneIndicatorFactory = new NoIndicatorFactory();
            Extender.PanelIndicatorFactory = new NoIndicatorFactory();
            Extender.DockOutlineFactory = new NoIndicatorFactory();
        }
    }

    internal class PlainPaletteFactory : IPaletteFactory
    {
        public void Initialize(DockPanelColorPalette palette)
        {
            palette.MainWindowActive.Background = SystemColors.Control;
            palette.ToolWindowBorder = SystemColors.ControlDark;
            palette.ToolWindowSeparator = SystemColors.ControlDark;
        }
    }

    internal class PlainDockPaneCaptionFactory : DockPanelExtender.IDockPaneCaptionFactory
    {
        public DockPaneCaptionBase CreateDockPaneCaption(DockPane pane) { return new PlainDockPaneCaption(pane); }
    }

    internal class PlainDockPaneStripFactory : DockPanelExtender.IDockPaneStripFactory
    {
        public DockPaneStripBase CreateDockPaneStrip(DockPane pane) { return new PlainDockPaneStrip(pane); }
    }

    internal class PlainAutoHideStripFactory : DockPanelExtender.IAutoHideStripFactory
    {
        public AutoHideStripBase CreateAutoHideStrip(DockPanel panel) { return new PlainAutoHideStrip(panel); }
    }

    internal class PlainAutoHideWindowFactory : DockPanelExtender.IAutoHideWindowFactory
    {
        public DockPanel.AutoHideWindowControl CreateAutoHideWindow(DockPanel panel) { return new DockPanel.AutoHideWindowControl(panel); }
    }

    internal class PlainDockWindowFactory : DockPanelExtender.IDockWindowFactory
    {
        public DockWindow CreateDockWindow(DockPanel dockPanel, DockState dockState) { return new PlainDockWindow(dockPanel, dockState); }
    }

    internal class PlainDockWindow : DockWindow
    {
        public PlainDockWindow(DockPanel dockPanel, DockState dockState) : base(dockPanel, dockState) { }
    }

    internal class PlainDockPaneSplitterControlFactory : DockPanelExtender.IDockPaneSplitterControlFactory
    {
        public DockPane.SplitterControlBase CreateSplitterControl(DockPane pane) { return new DockPane.SplitterControlBase(pane); }
    }

    internal class PlainWindowSplitterControlFactory : DockPanelExtender.IWindowSplitterControlFactory
    {
        public SplitterBase CreateSplitterControl(ISplitterHost host) { return new PlainWindowSplitter(host); }
    }

    /// <summary>
    /// A 4-pixel bar on a dock window's inner edge; dragging it resizes the window. The move is
    /// applied on release, kept inside the host's drag limits (DockPanel's own splitter drag shows
    /// an outline form that stays on screen under Mono).
    /// </summary>
    internal class PlainWindowSplitter : SplitterBase
    {
        private readonly ISplitterHost host;
        private Point start;

        public PlainWindowSplitter(ISplitterHost host) { this.host = host; }

        protected override int SplitterSize { get { return host.IsDockWindow ? 4 : 0; } }

        protected override void StartDrag()
        {
            start = Cursor.Position;
            host.BeginDrag(Parent.RectangleToScreen(Bounds));
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (e.Button != MouseButtons.Left) return;
            Rectangle limit = host.DragLimitBounds;
            Rectangle bar = Parent.RectangleToScreen(Bounds);
            int offset = host.IsVertical
                ? Math.Max(limit.Left, Math.Min(limit.Right - bar.Width, bar.X + Cursor.Position.X - start.X)) - bar.X
                : Math.Max(limit.Top, Math.Min(limit.Bottom - bar.Height, bar.Y + Cursor.Position.Y - start.Y)) - bar.Y;
            host.MoveSplitter(offset);
            host.EndDrag();
        }
    }

    /// <summary>Drag-and-drop docking is off under Mono, so no indicator or outline is made.</summary>
    internal class NoIndicatorFactory : DockPanelExtender.IDockIndicatorFactory, DockPanelExtender.IPaneIndicatorFactory,
        DockPanelExtender.IPanelIndicatorFactory, DockPanelExtender.IDockOutlineFactory
    {
        public DockPanel.DockDragHandler.DockIndicator CreateDockIndicator(DockPanel.DockDragHandler dockDragHandler) { return null; }
        public DockPanel.IPaneIndicator CreatePaneIndicator(ThemeBase theme) { return null; }
        public DockPanel.IPanelIndicator CreatePanelIndicator(DockStyle style, ThemeBase theme) { return null; }
        public DockOutlineBase CreateDockOutline() { return null; }
    }

    /// <summary>Caption of a tool window: its text on the Skin's active or inactive caption colours.</summary>
    internal class PlainDockPaneCaption : DockPaneCaptionBase
    {
        public PlainDockPaneCaption(DockPane pane) : base(pane)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
        }

        protected override int MeasureHeight()
        {
            return Font.Height + 6;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (ClientRectangle.Width <= 0 || ClientRectangle.Height <= 0)
            {
                return;
            }
            var skin = DockPane.DockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient;
            TabGradient gradient = DockPane.IsActivated ? skin.ActiveCaptionGradient : skin.InactiveCaptionGradient;
            using (var brush = new LinearGradientBrush(ClientRectangle, gradient.StartColor, gradient.EndColor, gradient.LinearGradientMode))
            {
                e.Graphics.FillRectangle(brush, ClientRectangle);
            }
            TextRenderer.DrawText(e.Graphics, DockPane.CaptionText, Font, Rectangle.Inflate(ClientRectangle, -3, 0), gradient.TextColor,
                TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine);
        }

        protected override void OnRefreshChanges()
        {
            Invalidate();
        }
    }

    /// <summary>Tabs of a pane, side by side at the top (documents) or bottom (tool windows).</summary>
    internal class PlainDockPaneStrip : DockPaneStripBase
    {
        private const int TabGap = 2;

        public PlainDockPaneStrip(DockPane pane) : base(pane)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
        }

        private bool IsDocument
        {
            get { return Appearance == DockPane.AppearanceStyle.Document; }
        }

        protected override int MeasureHeight()
        {
            // A tool window with a single content shows its caption only.
            if (!IsDocument && Tabs.Count <= 1)
            {
                return 0;
            }
            return Font.Height + 8;
        }

        private Rectangle TabRectangle(int index)
        {
            int x = 0;
            for (int i = 0; i < Tabs.Count; i++)
            {
                string text = Tabs[i].Content.DockHandler.TabText ?? string.Empty;
                int width = TextRenderer.MeasureText(text, Font).Width + 12;
                if (i == index)
                {
                    return new Rectangle(x, 0, width, Height);
                }
                x += width + TabGap;
            }
            return Rectangle.Empty;
        }

        /// <summary>
        /// This body is empty, so the strip is never scrolled to bring a tab into view, and tabs
        /// past the right edge stay hidden; DockPanelSuite's own pane strips shift their tab offset
        /// here so that the given content's tab is shown.
        /// </summary>
        protected override void EnsureTabVisible(IDockContent content)
        {
        }

        protected override int HitTest(Point point)
        {
            for (int i = 0; i < Tabs.Count; i++)
            {
                if (TabRectangle(i).Contains(point))
                {
                    return i;
                }
            }
            return -1;
        }

        protected override Rectangle GetTabBounds(Tab tab)
        {
            for (int i = 0; i < Tabs.Count; i++)
            {
                if (Tabs[i] == tab)
                {
                    return TabRectangle(i);
                }
            }
            return Rectangle.Empty;
        }

        public override GraphicsPath GetOutline(int index)
        {
            var path = new GraphicsPath();
            Rectangle rect = index >= 0 && index < Tabs.Count ? TabRectangle(index) : ClientRectangle;
            path.AddRectangle(RectangleToScreen(rect));
            return path;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            e.Graphics.Clear(SystemColors.Control);
            var skin = DockPane.DockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient;
            for (int i = 0; i < Tabs.Count; i++)
            {
                Rectangle rect = TabRectangle(i);
                bool active = Tabs[i].Content == DockPane.ActiveContent;
                TabGradient gradient = active ? skin.ActiveCaptionGradient : skin.InactiveCaptionGradient;
                if (active)
                {
                    using (var brush = new SolidBrush(gradient.StartColor))
                    {
                        e.Graphics.FillRectangle(brush, rect);
                    }
                }
                e.Graphics.DrawRectangle(SystemPens.ControlDark, rect.X, rect.Y, rect.Width - 1, rect.Height - 1);
                TextRenderer.DrawText(e.Graphics, Tabs[i].Content.DockHandler.TabText, Font, rect,
                    active ? gradient.TextColor : SystemColors.ControlText,
                    TextFormatFlags.VerticalCenter | TextFormatFlags.HorizontalCenter | TextFormatFlags.SingleLine);
            }
        }

        protected override void OnRefreshChanges()
        {
            Invalidate();
        }
    }

    /// <summary>Strip of auto-hidden panes: their tab texts along the panel's edges.</summary>
    internal class PlainAutoHideStrip : AutoHideStripBase
    {
        public PlainAutoHideStrip(DockPanel panel) : base(panel)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
        }

        protected override int MeasureHeight()
        {
            return Font.Height + 6;
        }

        private bool HasAutoHidePanes
        {
            get
            {
                foreach (DockState state in new[] { DockState.DockLeftAutoHide, DockState.DockRightAutoHide, DockState.DockTopAutoHide, DockState.DockBottomAutoHide })
                {
                    if (GetPanes(state).Count > 0)
                    {
                        return true;
                    }
                }
                return false;
            }
        }

        /// <summary>
        /// The dock panel gives this strip its whole area; with no auto-hidden pane it takes no room,
        /// so it does not cover the docked windows (Mono does not clip child windows to a region).
        /// </summary>
        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
        {
            if (!HasAutoHidePanes)
            {
                base.SetBoundsCore(0, 0, 0, 0, specified);
                return;
            }
            base.SetBoundsCore(x, y, width, height, specified);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // Only a plain ControlDark fill is painted, with no tab or text for the auto-hidden
            // contents, whereas DockPanelSuite's own auto-hide strips draw a tab for each one.
            e.Graphics.Clear(SystemColors.ControlDark);
        }

        protected override IDockContent HitTest(Point point)
        {
            foreach (DockState state in new[] { DockState.DockLeftAutoHide, DockState.DockRightAutoHide, DockState.DockTopAutoHide, DockState.DockBottomAutoHide })
            {
                foreach (Pane pane in GetPanes(state))
                {
                    foreach (Tab tab in pane.AutoHideTabs)
                    {
                        if (GetTabBounds(tab).Contains(point))
                        {
                            return tab.Content;
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Every tab gets an empty rectangle here, so HitTest above never matches a point and
        /// always returns null; DockPanelSuite's own auto-hide strips return the bounds of the
        /// drawn tab, which is what lets a click on it show the content.
        /// </summary>
        protected override Rectangle GetTabBounds(Tab tab)
        {
            return Rectangle.Empty;
        }
    }
}
