/*
 * Draws a bar chart of a list of float values inside a WinForms user control, with a Y axis that
 * is either linear or a log-style scale chosen by AxisY.IsLog. Paint fills the plot rectangle and
 * then draws the X labels, the Y grid, the bars, the reference lines and the cursor marker, all
 * placed from graphArea. SetGraphArea recomputes graphArea on load, resize, font change, zoom and
 * clipboard mode. The visible window is StartBar/CountBar; zoom buttons, drag-rectangle zoom and
 * the scroll bar change it and raise ZoomControlEvent, and ZoomProc applies such a change.
 * hScrollBar and SelectFont are only created in the Load handler, so SetFont, ResetPlot and
 * SetGraphArea need Load to have run first.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// ハーモニック図コントロールクラス
    /// </summary>
    public class BarGraphControl : UserControl
    {
        #region 定数

        /// <summary>
        /// マウスキャプチャ開始距離
        /// </summary>
        private const int
            ZOOM_DIFF_PIXEL = 5;

        /// <summary>
        /// ズーム矩形枠の色
        /// </summary>
        private Color ZOOM_RECT_COLOR = Color.Orange;

        #endregion

        /// <summary>Y axis scale of the bar graph, in the order of the scale lists.</summary>
        public enum BarGraphControlType
        {
            Linear = 0,
            Logarithm = 1,
        };

        /// <summary>
        /// View changes handled by ZoomProc and raised through ZoomControlEvent. Tag carries int[]
        /// { start, count } for the plus, minus, autoscale, reset and manual kinds, and a single
        /// int start position for the scroll kind.
        /// </summary>
        public enum ZoomControlType
        {
            ZOOM_PLUS,
            ZOOM_MINUS,
            ZOOM_AUTOSCALE,
            ZOOM_RESET,
            ZOOM_MANUAL,
            ZOOM_SCROLL_POS
        };

        /// <summary>
        /// ChangeDegreePosEvent fills Values with the key "DegreePos", which holds the absolute bar
        /// index of the cursor.
        /// </summary>
        public class DegreePosEventArgs : EventArgs
        {
            public Dictionary<string, object> Values { get; private set; }

            public DegreePosEventArgs(Dictionary<string, object> value)
            {
                this.Values = value;
            }
        }
        /// <summary>
        /// Tag is both input and output: ZoomProc reads it for ZOOM_MANUAL and ZOOM_SCROLL_POS and
        /// overwrites it with the resulting window for the other kinds.
        /// </summary>
        public class ZoomControlEventArgs : EventArgs
        {
            public ZoomControlType ZoomType;
            public Object Tag;
            public ZoomControlEventArgs(ZoomControlType type, Object tag)
            {
                ZoomType = type;
                Tag = tag;
            }
        }
        /// <summary>
        /// DisplaySwitch carries the new VisibleCursorLine state after the context menu toggles it.
        /// </summary>
        public class ChangeCursorEventArgs : EventArgs
        {
            public bool DisplaySwitch { get; private set; }
            public Object Tag;
            public ChangeCursorEventArgs(bool displaySwitch, Object tag = null)
            {
                DisplaySwitch = displaySwitch;
                Tag = tag;
            }
        }

        /// <summary>
        /// Raised only when a click moves the cursor to a different bar.
        /// </summary>
        public event EventHandler<DegreePosEventArgs> ChangeDegreePosEvent;
        /// <summary>
        /// Raised after button zooms, drag zooms and every scroll bar value change; the autoscale
        /// button does not raise it.
        /// </summary>
        public event EventHandler<ZoomControlEventArgs> ZoomControlEvent;
        public event EventHandler<ChangeCursorEventArgs> ChangeCursorEvent;

        /// <summary>
        /// Plot rectangle in client coordinates. All drawing, hit tests and the scroll bar position
        /// are relative to it.
        /// </summary>
        private Rectangle graphArea;
        /// <summary>
        /// Index into Values of the leftmost visible bar; together with CountBar it defines the
        /// window StartBar .. StartBar + CountBar - 1.
        /// </summary>
        private int StartBar { get; set; }
        /// <summary>
        /// Number of bar slots across graphArea. Horizontal positions are computed as
        /// graphArea.Width * slot / CountBar, so it is the divisor for all X layout. It defaults to
        /// 40 until ResetPlot sets it to Values.Count.
        /// </summary>
        public int CountBar { get; set; } = 40;
        /// <summary>
        /// Created in the Load handler, not in InitializeComponent. Its visibility also serves as
        /// the zoomed-in flag that ZoomMinus checks.
        /// </summary>
        private HScrollBar hScrollBar;
        /// <summary>
        /// Length in pixels of the Y tick marks drawn to the left of graphArea, and the gap between
        /// a tick and its label.
        /// </summary>
        private const int MesureSize = 5;
        /// <summary>
        /// Set by a left press inside graphArea and cleared on release; MouseMove draws the rubber
        /// band only while it is set.
        /// </summary>
        private bool lButtonDown = false;
        private Point lButtonDownPos;
        /// <summary>
        /// Snapshot of the whole control taken when a drag starts. Every mouse move redraws it
        /// beneath the translucent zoom rectangle, and it is disposed on the next press or on
        /// release.
        /// </summary>
        private Bitmap saveGraph = null;

        /// <summary>
        /// ズーム開始位置
        /// </summary>
        private Point zoomStart;

        /// <summary>
        /// ズーム終了位置
        /// </summary>
        private Point zoomEnd;

        /// <summary>
        /// Font for all axis labels and margin measurements. It is first assigned in Load.
        /// </summary>
        private Font SelectFont;

        /// <summary>
        /// Only X is used. It holds the absolute bar index of the cursor, and -1 means no cursor,
        /// which makes DrawCursorLine draw nothing.
        /// </summary>
        private Point CursorLine = new Point(0, -1);
        /// <summary>
        /// Lets the host move the cursor without raising ChangeDegreePosEvent; the caller must
        /// invalidate to see the change.
        /// </summary>
        public int CursorX { get { return CursorLine.X; } set { CursorLine.X = value; } }

        /// <summary>
        /// Y軸単位
        /// </summary>
        public string UnitY { get { return this.lblUnit.Text; } set { this.lblUnit.Text = value; } }

        /// <summary>
        /// Y range and value-to-pixel mapping. DataMin/DataMax are the full range restored by
        /// Reset, and Min/Max are the visible range that drag zoom narrows. When IsLog is non-zero
        /// the axis works in log10 units shifted by DecimalNum.
        /// </summary>
        public class Axis
        {
            public float DataMin;
            public float DataMax;
            public float Min;
            public float Max;
            public int DecimalNum;
            public int IsLog;

            public float Range { get { return this.Max - this.Min; } }
            /// <summary>
            /// Pixels per value unit. Paint refreshes it from the current graph height before
            /// anything is drawn.
            /// </summary>
            public double Scale { get; private set; } = 1;
            private int PixelHeight = 1;

            /// <summary>
            /// Example: a height of 200 with Min 0 and Max 100 gives a Scale of 2. Min equal to Max
            /// makes Scale infinite, because the division is done in double.
            /// </summary>
            public void SetScale(int pixles)
            {
                this.PixelHeight = pixles;
                this.Scale = (double)pixles / (double)this.Range;
            }

            /// <summary>
            /// Maps a value to a pixel offset from the top of graphArea, with Max at 0 and Min at
            /// PixelHeight. Example: height 200 and range 0..100 put value 25 at 200 - round(25 *
            /// 2) = 150. The result is clamped to the signed 16-bit range so values far outside the
            /// window still give bounded coordinates.
            /// </summary>
            public int GetPixelData(double value)
            {
                long r = this.PixelHeight - (long)Math.Round((value - this.Min) * this.Scale);

                if (r < -32768) r = -32768;

                if (r > 32767) r = 32767;

                return ((int)r);
            }

            /// <summary>
            /// Same mapping, but with a caller-supplied minimum. When reverse is true the offset
            /// grows downward from the top instead of upward from the bottom.
            /// </summary>
            public int GetPixelDataLog(float value, float min, bool reverse)
            {
                long r;
                if (reverse)
                {
                    r = (long)Math.Round((value - min) * this.Scale);
                }
                else
                {
                    r = this.PixelHeight - (long)Math.Round((value - min) * this.Scale);
                }

                if (r < -32768) r = -32768;

                if (r > 32767) r = 32767;

                return ((int)r);
            }

            /// <summary>
            /// Restores the visible range to the full data range. ResetPlot uses it for both
            /// autoscale and full reset.
            /// </summary>
            public void Reset()
            {
                this.Min = this.DataMin;
                this.Max = this.DataMax;
            }
        }

        /// <summary>
        /// Placeholder range 0..100 until the host sets real data limits.
        /// </summary>
        public Axis AxisY = new Axis { DataMin = 0, DataMax = 100, Min = 0, Max = 100 };
        /// <summary>
        /// One bar per entry, in order. NaN entries leave their slot empty.
        /// </summary>
        public List<float> Values { get; set; } = new List<float>();
        public List<float> ValuesOrg { get; set; } = new List<float>();
        /// <summary>
        /// Toggled by the context menu. When false, neither the cursor triangle nor the cursor line
        /// is drawn.
        /// </summary>
        public bool VisibleCursorLine { get; set; } = true;
        /// <summary>
        /// Fraction of a slot's width used as the bar pen width. Example: 400 px and 40 bars give
        /// 10 px slots, 10 * 0.6 = 6, and DrawBars bumps that to 7 so the width is odd.
        /// </summary>
        public float BarWidth { get; set; } = 0.6f;
        /// <summary>
        /// When true, bars grow from a baseline and drag zoom keeps one end of the Y range
        /// anchored. When false, drag zoom sets both ends and bars run from the zero line to the
        /// value.
        /// </summary>
        public bool IsLockZero { get; set; } = true;
        /// <summary>
        /// Drawn to the right of the X axis labels. A non-empty value also widens the right margin
        /// in GetRightSpace.
        /// </summary>
        public string UnitX { get; set; } = string.Empty;
        /// <summary>
        /// Colors, line styles, display flags and the reference value. Paint and OnPaintBackground
        /// read it, and it is only created automatically in design mode, so the host must assign it
        /// before the control paints.
        /// </summary>
        public PW336XBarGraphParam BarGraphParam;

        // 20210528 商品版 SOF CV解析対応
        public float DefaultSubUnit = 1.0F;
        /// <summary>
        /// Number of decimals in the "N" format used for Y labels; 2 gives, for example, 12.50.
        /// </summary>
        public int MeasureDecimals = 2;
        /// <summary>
        /// When false, only the cursor triangle above the plot is drawn, without the vertical line.
        /// </summary>
        public bool DisplayCursorLine = true;
        /// <summary>
        /// Measured height of the label font. GetBottomSpace sizes the X label band from it.
        /// </summary>
        private int scaleTextHeight = 8;
        /// <summary>
        /// Remembers whether the scroll bar was visible so ClipboardMode(false) can restore it.
        /// </summary>
        private bool ScrollbarVisible = false;
        // EOF CV解析対応

        public BarGraphControl()
        {
            // The whole control is repainted on every Invalidate(false); double buffering keeps
            // those repaints from flickering.
            this.DoubleBuffered = true;
            // Creates the buttons, label, menu and tooltip. The scroll bar and the handler wiring
            // wait for the Load event.
            this.InitializeComponent();
        }

        /// <summary>
        /// 描画更新
        /// </summary>
        public void ResetPlot(bool allReset = true)
        {
            // The Y range is always restored. With allReset false this acts as autoscale and keeps
            // the current X window.
            this.AxisY.Reset();
            if (allReset)
            {
                // A full reset shows every bar, so the scroll bar is hidden and the window is set
                // to the whole list.
                if (this.hScrollBar.Visible)
                {
                    this.hScrollBar.Visible = false;
                }
                this.StartBar = 0;
                this.CountBar = this.Values.Count;
            }
            // Must follow the scroll bar visibility change, because the bottom margin includes the
            // scroll bar height.
            this.SetGraphArea();
            this.Invalidate(false);

        }

        /// <summary>
        /// ズームコントロール実行
        /// </summary>
        /// <param name="zoomControlEventArgs"></param>
        public void ZoomProc(ZoomControlEventArgs zoomControlEventArgs)
        {
            // Called by this control's buttons and by the host to apply a zoom from outside. For
            // every kind except ZOOM_MANUAL and ZOOM_SCROLL_POS, Tag is replaced with the
            // resulting { StartBar, CountBar }.
            switch (zoomControlEventArgs.ZoomType)
            {
                case ZoomControlType.ZOOM_PLUS:
                    this.ZoomPlus();
                    zoomControlEventArgs.Tag = new int[] { this.StartBar, this.CountBar };
                    break;
                case ZoomControlType.ZOOM_MINUS:
                    this.ZoomMinus();
                    zoomControlEventArgs.Tag = new int[] { this.StartBar, this.CountBar };
                    break;
                case ZoomControlType.ZOOM_AUTOSCALE:
                    this.ResetPlot(false);
                    zoomControlEventArgs.Tag = new int[] { this.StartBar, this.CountBar };
                    break;
                case ZoomControlType.ZOOM_RESET:
                    this.ResetPlot();
                    zoomControlEventArgs.Tag = new int[] { this.StartBar, this.CountBar };
                    break;
                case ZoomControlType.ZOOM_MANUAL:
                    // Tag must be an int[] holding start and count.
                    this.ZoomManual(zoomControlEventArgs.Tag as int[]);
                    break;
                case ZoomControlType.ZOOM_SCROLL_POS:
                    // Tag must be a boxed int, and positions outside the scroll bar limits are
                    // ignored. Setting Value raises ValueChanged only when the value differs, and
                    // that handler updates StartBar, so Tag then reports the applied start.
                    int pos = (int)zoomControlEventArgs.Tag;
                    if (pos >= this.hScrollBar.Minimum && pos <= this.hScrollBar.Maximum)
                    {
                        this.hScrollBar.Value = pos;
                    }
                    zoomControlEventArgs.Tag = this.StartBar;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// フォント設定
        /// </summary>
        public void SetFont(Font font, bool check = true)
        {
            // With check true, passing a font equal to the current one skips the relayout and
            // repaint.
            if (check && this.SelectFont.Equals(font))
            {
                return;
            }
            this.SelectFont = font;
            this.lblUnit.Font = font;
            this.SetGraphArea();
            this.Invalidate(false);
        }

        // 20210528 商品版 SOF CV解析対応
        public void ClipboardMode(bool clipmode)
        {
            // true hides the scroll bar and zoom buttons and saves the scroll bar state; false
            // restores it. Calls must alternate, because a second true would save the already
            // hidden state.
            if (clipmode)
            {
                this.ScrollbarVisible = this.hScrollBar.Visible;
                this.hScrollBar.Visible = false;
            }
            else
            {
                this.hScrollBar.Visible = this.ScrollbarVisible;
            }
            this.btnZoomDown.Visible = !clipmode;
            this.btnZoomReset.Visible = !clipmode;
            this.btnZoomResetVertical.Visible = !clipmode;
            this.btnZoomUp.Visible = !clipmode;

            // The margins depend on scroll bar visibility, so the plot rectangle is recomputed; no
            // repaint is requested here.
            this.SetGraphArea();
        }
        // EOF CV解析対応

        #region 

        #region private method
        /// <summary>
        /// ズーム拡大
        /// </summary>
        private void ZoomPlus()
        {
            // With one bar or fewer there is nothing to halve, so only the scroll position is
            // moved to the cursor index.
            if (this.CountBar <= 1)
            {
                this.hScrollBar.Value = this.CursorX;
                return;
            }

            int nCountBar;
            // Halves the window and rounds odd counts up. Example: 7 gives round(3.5 + 0.5) = 4, 5
            // gives 3, and 8 gives 4.
            if (this.CountBar % 2 != 0)
            {
                nCountBar = (int)Math.Round((double)this.CountBar / 2d + 0.5);
            }
            else
            {
                nCountBar = this.CountBar / 2;
            }
            // Centers the new window on the cursor, then clamps it into 0 .. Values.Count -
            // nCountBar. Example: 40 values and a 20-bar window with the cursor at 35 gives 35 -
            // 10 = 25, and 25 + 20 >= 40 moves it to 20. A cursor of -1 gives -11, which clamps to
            // 0.
            int nStartBar = CursorX - nCountBar / 2;
            if (nStartBar < 0)
            {
                nStartBar = 0;
            }
            else if (nStartBar + nCountBar >= this.Values.Count)
            {
                nStartBar = this.Values.Count - nCountBar;
            }
            this.StartBar = nStartBar;
            this.CountBar = nCountBar;

            if (!this.hScrollBar.Visible)
            {
                this.hScrollBar.Visible = true;
            }

            // A WinForms scroll bar reaches at most Maximum - LargeChange + 1 through user input,
            // so this formula makes the last reachable Value equal Values.Count - CountBar, the
            // last valid start bar.
            this.hScrollBar.Maximum = this.Values.Count - this.CountBar + this.hScrollBar.LargeChange - 1;
            this.hScrollBar.Value = nStartBar;
            this.SetGraphArea();
            this.Invalidate(false);
        }

        /// <summary>
        /// ズーム縮小
        /// </summary>
        private void ZoomMinus()
        {
            // The hidden scroll bar means the full view is already shown, so there is nothing to
            // zoom out from.
            if (!this.hScrollBar.Visible)
            {
                return;
            }

            // Doubles the window. Reaching or passing the data length switches to the full view.
            // Example: 40 values with a 20-bar window give 40, so all bars are shown and the
            // scroll bar is hidden.
            int nResult = this.CountBar * 2;
            if (nResult >= this.Values.Count)
            {
                this.StartBar = 0;
                this.CountBar = this.Values.Count;
                this.hScrollBar.Visible = false;
            }
            else
            {
                // Same centering and clamping as ZoomPlus, using the doubled count. Example: 8
                // bars with the cursor at 5 give 5 - 8 = -3, which clamps to 0.
                int nStartBar = CursorX - nResult / 2;
                if (nStartBar < 0)
                {
                    nStartBar = 0;
                }
                else if (nStartBar + nResult >= this.Values.Count)
                {
                    nStartBar = this.Values.Count - nResult;
                }
                this.StartBar = nStartBar;
                this.CountBar = nResult;
                this.hScrollBar.Maximum = this.Values.Count - this.CountBar + this.hScrollBar.LargeChange - 1;
                this.hScrollBar.Value = nStartBar;
            }
            this.SetGraphArea();
            this.Invalidate(false);
        }

        /// <summary>
        /// 表示領域指定
        /// </summary>
        private void ZoomManual(int[] values)
        {
            // Adopts the given window without range checks. A count equal to Values.Count counts
            // as the full view and hides the scroll bar.
            this.StartBar = values[0];
            this.CountBar = values[1];
            if (this.CountBar == this.Values.Count)
            {
                this.hScrollBar.Visible = false;
            }
            else
            {
                if (!this.hScrollBar.Visible)
                {
                    this.hScrollBar.Visible = true;
                }
                this.hScrollBar.Maximum = this.Values.Count - this.CountBar + this.hScrollBar.LargeChange - 1;
                this.hScrollBar.Value = values[0];
            }
            this.SetGraphArea();
            this.Invalidate(false);
        }

        /// <summary>
        /// 倍率ボタン及びオートスケールのTooltip設定
        /// </summary>
        private ToolTip toolTip;

        /// <summary>
        /// ロード
        /// </summary>
        private void UcBarControl_Load(object sender, EventArgs e)
        {
            // The designer has no host to supply parameters, so defaults are created and the paint
            // code has colors to use.
            if (this.DesignMode)
            {
                this.BarGraphParam = new PW336XBarGraphParam();
            }

            // SelectFont and hScrollBar must exist before SetGraphArea, which measures text with
            // the font and positions the scroll bar. Handlers are subscribed afterward so Paint
            // and Resize never run with a null scroll bar.
            this.SelectFont = this.Font;
            this.hScrollBar = new HScrollBar();
            this.hScrollBar.Visible = false;
            this.Controls.Add(this.hScrollBar);
            this.SetGraphArea();
            this.SubscribeEvent();

            // 20210528 商品版 SOF CV解析対応
            this.tsmCursor.Text = Resources.TS_TXT_HARMBAR_MENU_CURSOR;
            // EOF CV解析対応

            this.toolTip.SetToolTip(btnZoomUp, Resources.TS_DESC_TOOLTIP_X_ZOOM_UP);
            this.toolTip.SetToolTip(btnZoomDown, Resources.TS_DESC_TOOLTIP_X_ZOOM_DOWN);
            this.toolTip.SetToolTip(btnZoomReset, Resources.TS_DESC_TOOLTIP_ALL_DISPLAY);
            this.toolTip.SetToolTip(btnZoomResetVertical, Resources.TS_DESC_TOOLTIP_AUTO_SCALE);
        }

        /// <summary>
        /// Called once from Load. Calling it again would attach every handler a second time.
        /// </summary>
        private void SubscribeEvent()
        {
            this.Paint += this.UcBarControl_Paint;
            this.Resize += this.UcBarControl_Resize;
            this.MouseDown += this.UcBarControl_MouseDown;
            this.MouseUp += this.UcBarControl_MouseUp;
            this.MouseMove += this.UcBarControl_MouseMove;
            this.hScrollBar.ValueChanged += this.MHScrollBar_ValueChanged;
            this.conMenu.Opened += ConMenu_Opened;
            this.tsmCursor.Click += TsmCursor_Click;
            this.btnZoomUp.Click += BtnZoomUp_Click;
            this.btnZoomDown.Click += BtnZoomDown_Click;
            this.btnZoomResetVertical.Click += BtnZoomResetVertical_Click;
            this.btnZoomReset.Click += BtnZoomReset_Click;
        }

        /// <summary>
        /// ズーム拡大ボタン押下処理
        /// </summary>
        private void BtnZoomUp_Click(object sender, EventArgs e)
        {
            // ZoomProc runs first so that listeners receive the resulting start and count in Tag.
            var args = new ZoomControlEventArgs(ZoomControlType.ZOOM_PLUS, null);
            this.ZoomProc(args);
            this.ZoomControlEvent?.Invoke(this, args);
        }

        /// <summary>
        /// ズーム縮小ボタン押下処理
        /// </summary>
        private void BtnZoomDown_Click(object sender, EventArgs e)
        {
            var args = new ZoomControlEventArgs(ZoomControlType.ZOOM_MINUS, null);
            this.ZoomProc(args);
            this.ZoomControlEvent?.Invoke(this, args);
        }

        /// <summary>
        /// 垂直リセットボタン押下処理
        /// </summary>
        private void BtnZoomResetVertical_Click(object sender, EventArgs e)
        {
            // Only this control's Y range is autoscaled; no ZoomControlEvent is raised.
            var args = new ZoomControlEventArgs(ZoomControlType.ZOOM_AUTOSCALE, null);
            this.ZoomProc(args);
        }

        /// <summary>
        /// リセットボタン押下処理
        /// </summary>
        private void BtnZoomReset_Click(object sender, EventArgs e)
        {
            // Shows all bars and resets the Y range, then reports the full window to listeners.
            var args = new ZoomControlEventArgs(ZoomControlType.ZOOM_RESET, null);
            this.ZoomProc(args);
            this.ZoomControlEvent?.Invoke(this, args);
        }

        /// <summary>
        /// カーソル機能ボタン押下イベント
        /// </summary>
        private void TsmCursor_Click(object sender, EventArgs e)
        {
            // Only the menu item toggles the cursor, but a repaint is requested for any sender.
            if (sender == this.tsmCursor)
            {
                this.VisibleCursorLine = !this.VisibleCursorLine;
                this.ChangeCursorEvent?.Invoke(this, new ChangeCursorEventArgs(this.VisibleCursorLine));
            }
            this.Invalidate(false);
        }

        /// <summary>
        /// コンテキストメニュー表示時処理
        /// </summary>
        private void ConMenu_Opened(object sender, EventArgs e)
        {
            // Syncs the check mark each time the menu opens, because VisibleCursorLine can also be
            // set from outside.
            this.tsmCursor.Checked = this.VisibleCursorLine;
        }

        /// <summary>
        /// 横スクロールバー変更時処理
        /// </summary>
        private void MHScrollBar_ValueChanged(object sender, EventArgs e)
        {
            // The scroll value is the start bar itself. This also runs when the zoom methods and
            // MouseUp set Value, so those changes report a scroll position as well.
            this.StartBar = this.hScrollBar.Value;
            this.ZoomControlEvent?.Invoke(this, new ZoomControlEventArgs(ZoomControlType.ZOOM_SCROLL_POS, this.StartBar));
            this.Invalidate(false);
        }

        /// <summary>
        /// マウスボタン押下
        /// </summary>
        private void UcBarControl_MouseDown(object sender, MouseEventArgs e)
        {
            // Drags start only with the left button and only inside the plot rectangle.
            if (e.Button == MouseButtons.Left && this.graphArea.Contains(e.Location))
            {
                this.lButtonDown = true;

                // 描画ビットマップが残っていた場合は解放しワークを初期化
                if (saveGraph != null)
                {
                    saveGraph.Dispose();
                    saveGraph = null;
                }

                // キャプチャー開始
                this.Capture = true;

                // キャプチャー点を保持
                this.lButtonDownPos = e.Location;
                // int.MaxValue marks "no zoom rectangle yet", so a release before the drag passes
                // the threshold is handled as a cursor click.
                this.zoomStart.X = int.MaxValue;

                // マウスの可動範囲制限
                System.Windows.Forms.Cursor.Clip = this.RectangleToScreen(graphArea);

                // Captures the current rendering once, so each mouse move can redraw the rubber
                // band over it without repainting the chart.
                if ((this.saveGraph = new Bitmap(this.ClientSize.Width, this.ClientSize.Height)) != null)
                {
                    this.DrawToBitmap(this.saveGraph, this.ClientRectangle);
                }
            }
        }

        /// <summary>
        /// 位置取得
        /// </summary>
        private Point GetCursor(Point point, bool round = true)
        {
            Point target = new Point();
            target.Y = point.Y - this.graphArea.Top;
            target.X = point.X - this.graphArea.Left;
            float barWidth = (float)this.graphArea.Width / (float)this.CountBar;

            if (round)
            {
                target.X = (int)(target.X / barWidth + 0.5);
            }
            else
            {
                target.X = (int)Math.Floor((double)target.X / (double)barWidth);
            }

            return target;
        }

        /// <summary>
        /// マウスが移動したときの処理
        /// </summary>
        private void UcBarControl_MouseMove(object sender, MouseEventArgs e)
        {
            // Runs only during a drag that has a snapshot.
            if (this.lButtonDown && saveGraph != null)
            {
                int pixcelW = this.lButtonDownPos.X - e.Location.X;
                int pixcelH = this.lButtonDownPos.Y - e.Location.Y;

                // Both axes must pass the threshold. Otherwise the snapshot is restored and the
                // start marker reset, so moving back near the press point cancels the zoom.
                if (Math.Abs(pixcelW) > ZOOM_DIFF_PIXEL && Math.Abs(pixcelH) > ZOOM_DIFF_PIXEL)
                {
                    Point zS = this.GetCursor(this.lButtonDownPos);
                    Point zE = this.GetCursor(e.Location);

                    // Orders the corners so zS is top-left and zE bottom-right, whatever the drag
                    // direction.
                    if (zS.X > zE.X)
                    {
                        int tmp = zS.X;
                        zS.X = zE.X;
                        zE.X = tmp;
                    }

                    if (zS.Y > zE.Y)
                    {
                        int tmp = zS.Y;
                        zS.Y = zE.Y;
                        zE.Y = tmp;
                    }

                    // Guarantees the rectangle spans at least one bar.
                    if (zS.X == zE.X)
                    {
                        ++zE.X;
                    }

                    // && binds tighter than ||, so the test is (DataMax == 0 and linear) or IsLog
                    // == 2. Those downward-bar cases pin the rectangle to the top of the plot;
                    // every other case pins it to the bottom, matching the baseline the bars grow
                    // from.
                    if (this.IsLockZero)
                    {
                        if (this.AxisY.DataMax == 0f && this.AxisY.IsLog == 0 || this.AxisY.IsLog == 2)
                        {
                            zS.Y = 0;
                        }
                        else
                        {
                            zE.Y = this.graphArea.Height;
                        }
                    }

                    // X is kept as absolute bar boundaries and Y as plot-relative pixels; MouseUp
                    // turns these into the new window and range.
                    this.zoomStart = zS;
                    this.zoomEnd = zE;

                    this.zoomStart.X += this.StartBar;
                    this.zoomEnd.X += this.StartBar;

                    // 表示領域にあわせて補正
                    zS.X = this.graphArea.Width * zS.X / this.CountBar + graphArea.Left;  //ズームはスクロールなし
                    zS.Y += this.graphArea.Top;
                    zE.X = this.graphArea.Width * zE.X / this.CountBar + graphArea.Left;
                    zE.Y += this.graphArea.Top;

                    // The + 1 makes the rectangle include both edge pixels.
                    Rectangle areaZoom = new Rectangle(zS.X, zS.Y, zE.X - zS.X + 1, zE.Y - zS.Y + 1);
                    using (Graphics g = this.CreateGraphics())
                    {
                        // Draws the translucent rectangle on a copy of the snapshot and then blits
                        // the copy clipped to graphArea, so the axes and labels outside stay as
                        // captured.
                        using (Bitmap bmp = saveGraph.Clone() as Bitmap)
                        using (Graphics gBmp = Graphics.FromImage(bmp))
                        using (SolidBrush brushZoom = new SolidBrush(Color.FromArgb(128, this.ZOOM_RECT_COLOR)))
                        {
                            gBmp.DrawImage(saveGraph, 0, 0);
                            gBmp.FillRectangle(brushZoom, areaZoom);

                            g.SetClip(this.graphArea);
                            g.DrawImage(bmp, 0, 0);
                            g.ResetClip();
                        }
                    }
                }
                else
                {
                    using (Graphics g = this.CreateGraphics())
                    {
                        g.DrawImage(this.saveGraph, 0, 0);
                    }

                    // キャプチャー開始時のマウス位置も画素範囲外としてキャンセル
                    this.zoomStart.X = int.MaxValue;
                }
            }

        }

        /// <summary>
        /// マウスのボタンのリリース。Windowsフォームから戻ってきた
        /// </summary>
        private void UcBarControl_MouseUp(object sender, MouseEventArgs e)
        {
            // Acts only if this control started the drag, the left button was released and the
            // capture is still held.
            if (lButtonDown && e.Button == MouseButtons.Left && this.Capture)
            {
                if (saveGraph != null)
                {
                    saveGraph.Dispose();
                    saveGraph = null;
                }

                lButtonDown = false;

                // マウスのキャプチャーを開放
                this.Capture = false;

                // マウスの可動範囲を開放
                System.Windows.Forms.Cursor.Clip = Rectangle.Empty;

                // Only a drag that passed the threshold has a zoom rectangle.
                if (this.zoomStart.X != int.MaxValue)
                {
                    // A rectangle starting at or past the last bar has no data to show and is
                    // ignored.
                    if (this.zoomStart.X >= this.Values.Count)
                    {
                        this.Invalidate(false);
                        return;
                    }

                    // Pins the anchored end of the Y range before the pixel-to-value conversion,
                    // so the conversion uses the anchored range. Linear all-nonpositive data pins
                    // Max to 0, other linear data pins Min to 0, and IsLog 2 pins Max to DataMax.
                    // These writes stay in place even if the zoom is rejected below.
                    if (this.IsLockZero)
                    {
                        if (this.AxisY.IsLog == 0)
                        {
                            if (this.AxisY.DataMax == 0f)
                            {
                                this.AxisY.Max = 0f;
                            }
                            else
                            {
                                this.AxisY.Min = 0f;
                            }
                        }
                        else if (this.AxisY.IsLog == 2)
                        {
                            this.AxisY.Max = this.AxisY.DataMax;
                        }
                    }

                    //ズーム範囲計算するために座標取得
                    float scale = (float)this.graphArea.Height / this.AxisY.Range;
                    float axisYT = (graphArea.Height - this.zoomStart.Y) / scale + this.AxisY.Min;
                    float axisYL = (graphArea.Height - this.zoomEnd.Y) / scale + this.AxisY.Min;

                    // Without the lock, the zoomed range is also kept inside the data range.
                    if (!this.IsLockZero)
                    {
                        if (axisYL < this.AxisY.DataMin)
                        {
                            axisYL = this.AxisY.DataMin;
                        }

                        if (axisYT > this.AxisY.DataMax)
                        {
                            axisYT = this.AxisY.DataMax;
                        }
                    }

                    // Rejects ranges of 0.001 or less, which would leave a near-zero Range for the
                    // Y scale.
                    if (axisYT - axisYL <= 0.001)
                    {
                        this.Invalidate(false);
                        return;
                    }

                    // X軸
                    this.StartBar = this.zoomStart.X;
                    this.CountBar = this.zoomEnd.X - this.zoomStart.X;

                    // Y軸
                    this.AxisY.Min = axisYL;
                    this.AxisY.Max = axisYT;

                    // The first zoom shows the scroll bar, and the taller bottom margin needs a
                    // new plot rectangle.
                    if (!this.hScrollBar.Visible) {
                        this.hScrollBar.Visible = true;
                        this.SetGraphArea();
                    }

                    this.hScrollBar.Minimum = 0;
                    this.hScrollBar.Maximum = this.Values.Count - this.CountBar + this.hScrollBar.LargeChange - 1;

                    // An unchanged Value raises no ValueChanged, so the repaint is requested
                    // directly. Otherwise the handler sets StartBar, raises the scroll event and
                    // repaints.
                    if (this.hScrollBar.Value == this.zoomStart.X)
                    {
                        this.Invalidate(false);
                    }
                    else
                    {
                        this.hScrollBar.Value = this.zoomStart.X;
                    }

                    // Lets listeners mirror the exact window that was chosen.
                    this.ZoomControlEvent?.Invoke(this, new ZoomControlEventArgs(ZoomControlType.ZOOM_MANUAL, new int[] { this.StartBar, this.CountBar }));
                }
                else
                {
                    // カーソルライン変更
                    Point target = this.GetCursor(e.Location, false);

                    target.X += this.StartBar;
                    if (target.X != this.CursorLine.X)
                    {
                        this.CursorLine.X = target.X;
                        this.Invalidate(false);
                        this.ChangeDegreePosEvent?.Invoke(this, new DegreePosEventArgs(new Dictionary<string, object>() { { "DegreePos", this.CursorLine.X } }));
                    }
                }
            }
        }

        /// <summary>
        /// サイズが変わったとき
        /// </summary>
        private void UcBarControl_Resize(object sender, EventArgs e)
        {
            // The plot rectangle depends on the client size, so it is recomputed before the
            // repaint.
            this.SetGraphArea();
            this.Invalidate(false);
        }

        /// <summary>
        /// 描画
        /// </summary>
        private void UcBarControl_Paint(object sender, PaintEventArgs e)
        {
            // Drawing order matters: the fill comes first, then the axes and grid, then the bars
            // over the grid, then the reference lines and cursor, and the border last.
            Graphics g = e.Graphics;

            // 領域のクリア
            using (SolidBrush brush = new SolidBrush(this.BarGraphParam.GraphColor))
            {
                g.FillRectangle(brush, this.graphArea);
            }

            // Refreshes the Y scale from the current height, so every GetPixelData call in this
            // paint matches graphArea.
            this.AxisY.SetScale(this.graphArea.Height);
            this.DrawXAxis(g);
            // Any non-zero IsLog value selects the log-style axis.
            if (this.AxisY.IsLog != 0)
            {
                this.DrawYAxisLog(g);
            }
            else
            {
                this.DrawYAxis(g);
            }
            this.DrawBars(g);
            this.DrawReferenceLine(g);


            // カーソルラインの描画
            this.DrawCursorLine(g);

            // 枠線
            using (Pen borderPen = new Pen(this.BarGraphParam.BorderColor))
            {
                g.DrawRectangle(borderPen, this.graphArea);
            }

        }

        /// <summary>
        /// X軸描画
        /// </summary>
        private void DrawXAxis(Graphics g)
        {
            StringFormat sFormat = new StringFormat();
            SizeF size;
            string label;
            // Labels sit below the plot, moved further down past the scroll bar when it is shown.
            int xSPos = this.graphArea.Bottom;
            if (this.hScrollBar.Visible)
            {
                xSPos += this.hScrollBar.Height + 1;
            }

            sFormat.Alignment = StringAlignment.Far;

            using (Pen scalePen = new Pen(this.BarGraphParam.HorizontalAxis.Color))
            {

                // ラベル表示数を決める。フォントの高さからできるだけラベルが重ならないようにする
                size = g.MeasureString("00", this.SelectFont, 1000, sFormat);
                int j = 1;
                for (; j < this.CountBar; j++)
                {
                    if ((int)(size.Width * (this.CountBar / j)) < graphArea.Width)
                    {
                        break;
                    }
                }


                int xLinePos = this.graphArea.Left;

                for (int i = 0; i < this.CountBar; i++)
                {
                    // Slot edges use integer division. xPosAdjust is the center of slot i, so grid
                    // lines and labels line up with the bar centers.
                    xLinePos = (this.graphArea.Width * i / this.CountBar) + this.graphArea.Left;
                    var xPosAdjust = ((this.graphArea.Width * (i + 1) / this.CountBar + this.graphArea.Left) + xLinePos) / 2;

                    // グリッドの表示/非表示
                    if (this.BarGraphParam.DisplayHorizontalAxis)
                    {
                        // The same pen is reused for labels-free tick work later, so its dash
                        // style is set for the grid line and set back to solid afterward.
                        scalePen.DashStyle = (System.Drawing.Drawing2D.DashStyle)this.BarGraphParam.HorizontalAxis.Style;
                        g.DrawLine(scalePen, xPosAdjust, this.graphArea.Top, xPosAdjust, this.graphArea.Bottom - 1);
                        scalePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid;
                    }

                    // X軸目盛り表示
                    if (i % j == 0)
                    {
                        // Labels are one-based absolute positions. Example: StartBar 10 and i 0
                        // give "11".
                        label = (this.StartBar + i + 1).ToString();
                        size = g.MeasureString(label, this.SelectFont, 1000, sFormat);
                        g.DrawString(label, this.SelectFont, Brushes.Black, xPosAdjust - size.Width / 2, xSPos + 2);
                    }
                }
            }

            // UnitX
            if (!string.IsNullOrEmpty(this.UnitX))
            {
                // Drawn at the bottom right in the space that GetRightSpace reserves.
                Point unitPos = new Point(this.graphArea.Right + 2, this.graphArea.Bottom + 2);
                g.DrawString(this.UnitX, this.SelectFont, Brushes.Black, unitPos);
            }
        }

        /// <summary>
        /// Y軸描画
        /// </summary>
        private void DrawYAxis(Graphics g)
        {
            StringFormat sFormat = new StringFormat();

            SizeF size;
            int startY;
            int startY1;
            // For example, "N2" with MeasureDecimals 2.
            string fontFormat = string.Format("N{0}", this.MeasureDecimals);

            AxisGridInfo info = new AxisGridInfo();

            // AxisGridInfo derives the grid step from the current visible range. The
            // harmonic-degree flag is set only when unlocked and both ends of the range have
            // magnitude 180, as in -180..180.
            info.m_GridInfo.fLowerVal = (float)this.AxisY.Min;
            info.m_GridInfo.fUpperVal = (float)this.AxisY.Max;
            info.m_bIsUserRange = true;
            if (!this.IsLockZero)
            {
                if (Math.Abs(this.AxisY.Min) == Math.Abs(this.AxisY.Max) && Math.Abs(this.AxisY.Min) == 180)
                {
                    info.m_bIsHarmDeg = true;
                }
            }
            info.GetGridNumGridVal();
            double grid = info.m_GridInfo.dGridVal;

            using (Pen scalePen = new Pen(this.BarGraphParam.VerticalAxis.Color))
            {
                // ０を表示
                if (info.m_GridInfo.fLowerVal <= 0 || info.m_GridInfo.fUpperVal > 0.0f)
                {
                    startY = this.AxisY.GetPixelData(0) + this.graphArea.Top;
                    if (startY >= this.graphArea.Top)
                    {
                        g.DrawLine(scalePen, this.graphArea.Left, startY, this.graphArea.Left - MesureSize, startY);
                        string vS = 0.ToString(fontFormat);
                        size = g.MeasureString(vS, this.SelectFont, 1000, sFormat);
                        startY1 = startY - (int)(size.Height / 2);
                        g.DrawString(vS, this.SelectFont, Brushes.Black, this.graphArea.Left - MesureSize - size.Width, startY1);

                        if (this.BarGraphParam.DisplayVerticalAxis)
                        {
                            scalePen.DashStyle = (System.Drawing.Drawing2D.DashStyle)this.BarGraphParam.VerticalAxis.Style;
                            g.DrawLine(scalePen, this.graphArea.Left, startY, this.graphArea.Right - 1, startY);
                            scalePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid;
                        }
                    }
                }

                //正の範囲線を表示
                if (info.m_GridInfo.fUpperVal > 0.0f)
                {
                    // Ticks at multiples of the grid step up to the upper value; labels go through
                    // ConvertUnit so they appear in display units. Example: a step of 20 and an
                    // upper value of 100 give 20, 40, 60, 80 and 100.
                    for (double val = grid; val <= info.m_GridInfo.fUpperVal; val += grid)
                    {
                        startY = this.AxisY.GetPixelData(val) + this.graphArea.Top;
                        if (startY >= this.graphArea.Top)
                        {
                            g.DrawLine(scalePen, this.graphArea.Left, startY, this.graphArea.Left - MesureSize, startY);

                            string vS = this.ConvertUnit(val).ToString(fontFormat);

                            size = g.MeasureString(vS, this.SelectFont, 1000, sFormat);
                            startY1 = startY - (int)(size.Height / 2);
                            g.DrawString(vS, this.SelectFont, Brushes.Black, this.graphArea.Left - MesureSize - size.Width, startY1);

                            if (this.BarGraphParam.DisplayVerticalAxis)
                            {
                                scalePen.DashStyle = (System.Drawing.Drawing2D.DashStyle)this.BarGraphParam.VerticalAxis.Style;
                                g.DrawLine(scalePen, this.graphArea.Left, startY, this.graphArea.Right - 1, startY);
                                scalePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid;
                            }

                        }

                    }
                }

                //負の範囲線を表示
                if (info.m_GridInfo.fLowerVal < 0.0f)
                {
                    // Walks downward from minus one step. The return ends DrawYAxis once a tick
                    // falls below the plot; this is the last section, so no other drawing is
                    // skipped.
                    for (double val = -grid; val >= info.m_GridInfo.fLowerVal; val -= grid)
                    {
                        startY = this.AxisY.GetPixelData(val) + this.graphArea.Top;
                        if (startY > this.graphArea.Bottom)
                        {
                            return;
                        }
                        if (startY >= this.graphArea.Top)
                        {
                            g.DrawLine(scalePen, this.graphArea.Left, startY, this.graphArea.Left - MesureSize, startY);

                            string vS = this.ConvertUnit(val).ToString(fontFormat);

                            size = g.MeasureString(vS, this.SelectFont, 1000, sFormat);
                            startY1 = startY - (int)(size.Height / 2);
                            g.DrawString(vS, this.SelectFont, Brushes.Black, this.graphArea.Left - MesureSize - size.Width, startY1);
                            if (this.BarGraphParam.DisplayVerticalAxis)
                            {
                                scalePen.DashStyle = (System.Drawing.Drawing2D.DashStyle)this.BarGraphParam.VerticalAxis.Style;
                                g.DrawLine(scalePen, this.graphArea.Left, startY, this.graphArea.Right - 1, startY);
                                scalePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid;
                            }

                        }
                    }
                }
            }
        }

        /// <summary>
        /// Y軸描画
        /// </summary>
        private void DrawYAxisLog(Graphics g)
        {
            StringFormat sFormat = new StringFormat();

            SizeF size;
            int startY;
            int startY1;
            string fontFormat = string.Format("N{0}", this.MeasureDecimals);

            using (Pen scalePen = new Pen(this.BarGraphParam.VerticalAxis.Color))
            {
                // Places a tick at each integer step in log units, starting at DataMin, for at
                // most 100 ticks, and stops at the first tick above the plot.
                float val = this.AxisY.DataMin;
                for (int n = 0; n < 100; n++, val += 1)
                {
                    // Axis value v stands for 10^(|v| - DecimalNum). Example: DecimalNum 3 labels
                    // v = 5 as 100 and v = 0 as 0.001. These labels are not passed through
                    // ConvertUnit.
                    float val1 = (float)Math.Pow(10, Math.Abs(val) - this.AxisY.DecimalNum);

                    startY = this.AxisY.GetPixelData(val) + this.graphArea.Top;
                    if (startY < this.graphArea.Top)
                    {
                        return;
                    }
                    // Ticks below the plot are skipped but the loop continues upward.
                    if (startY <= this.graphArea.Bottom)
                    {
                        g.DrawLine(scalePen, this.graphArea.Left, startY, this.graphArea.Left - MesureSize, startY);
                        string vS = val1.ToString(fontFormat);
                        // Sign prefixes depend on the mode: IsLog 2 marks every non-positive tick
                        // "-", IsLog 3 marks zero "±" and negatives "-", and IsLog 1 adds no
                        // prefix.
                        if (val <= 0)
                        {
                            if (this.AxisY.IsLog == 2)
                            {
                                vS = "-" + vS;
                            }
                            else if (this.AxisY.IsLog == 3)
                            {
                                if (val == 0)
                                {
                                    vS = "±" + vS;
                                }
                                else
                                {
                                    vS = "-" + vS;
                                }
                            }
                        }
                        size = g.MeasureString(vS, this.SelectFont, 1000, sFormat);
                        startY1 = startY - (int)(size.Height / 2);
                        g.DrawString(vS, this.SelectFont, Brushes.Black, this.graphArea.Left - MesureSize - size.Width, startY1);
                        if (this.BarGraphParam.DisplayVerticalAxis)
                        {
                            scalePen.DashStyle = (System.Drawing.Drawing2D.DashStyle)this.BarGraphParam.VerticalAxis.Style;
                            g.DrawLine(scalePen, this.graphArea.Left, startY, this.graphArea.Right - 1, startY);
                            scalePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid;
                        }

                    }
                }
            }
        }

        /// <summary>
        /// バー描画
        /// </summary>
        private void DrawBar(Graphics g, Pen pen, int x_pos, float value)
        {
            // Pixels per unit of the current visible range, computed here independently of
            // AxisY.Scale.
            float axisScale = (float)this.graphArea.Height / (float)this.AxisY.Range;
            int y_pos;
            float dataMin;
            if (this.IsLockZero)
            {
                // X軸が高調波次座標の最小を指定している場合(AxisY.IsLog != 0)
                dataMin = this.AxisY.DataMin;
                if (this.AxisY.IsLog != 0)
                {
                    if (this.AxisY.DataMin < 0)
                    {
                        dataMin = (float)Math.Log10(Math.Abs(this.AxisY.DataMin));
                    }
                    else
                    {
                        dataMin = (float)Math.Log10(this.AxisY.DataMin);
                    }
                }

                // Downward bars: linear data whose maximum is 0, or IsLog 2. They hang from the
                // top edge.
                if ((this.AxisY.IsLog == 0 && this.AxisY.DataMax == 0.0f) || this.AxisY.IsLog == 2)
                {
                    // データ範囲が 0 以下の場合と高調波周次が logY(Neg) である場合 指定した y_pos に本数を伸ばす
                    if (this.AxisY.IsLog == 2)
                    {
                        // The length is measured from dataMin and capped at the plot height. A
                        // non-positive length draws nothing, and the negation makes the line run
                        // from the top down by that many pixels.
                        y_pos = Math.Min((int)((value - dataMin) * axisScale), graphArea.Height);
                        if (y_pos <= 0)
                        {
                            return;
                        }
                        y_pos = -y_pos;
                    }
                    else
                    {
                        // A linear downward bar is value * scale pixels long. Zero and positive
                        // values draw nothing, and the clip set in DrawBars trims overlong bars.
                        y_pos = Math.Min((int)((value) * axisScale), graphArea.Height);
                        if (y_pos >= 0)
                        {
                            return;
                        }
                    }
                    g.DrawLine(pen, x_pos, graphArea.Top, x_pos, graphArea.Top - y_pos);
                    return;
                }

                // Upward bar length from dataMin, capped at the plot height. Example: height 200,
                // range 0..100 and value 30 give 60 px upward from the bottom.
                y_pos = (int)((value - dataMin) * axisScale);
                if (y_pos > graphArea.Height)
                {
                    y_pos = graphArea.Height;
                }

                // Offsets the base by Min * scale. In log mode a negative offset is clamped to 0
                // so the bar starts at the bottom edge.
                int scx = (int)(this.AxisY.Min * axisScale);
                if (scx < 0 && this.AxisY.IsLog != 0)
                {
                    scx = 0;
                }
                int ecx = scx + y_pos;

                g.DrawLine(pen, x_pos, graphArea.Height - scx + graphArea.Top, x_pos, graphArea.Height - ecx + graphArea.Top);
            }
            else
            {
                // Unlocked: the bar runs between the value's pixel and zero's pixel. Example:
                // range -50..50 and height 200 give scale 2, so value 25 draws from y 50 to the
                // zero line at 100, and value -25 draws from 100 down to 150.
                int sy = graphArea.Height - (int)((value - this.AxisY.Min) * axisScale);
                int ey = graphArea.Height - (int)((-this.AxisY.Min) * axisScale);
                if (ey < 0)
                {
                    ey = 0;
                }

                if (sy >= graphArea.Height)
                {
                    sy = graphArea.Height;
                }

                g.DrawLine(pen, x_pos, sy + graphArea.Top, x_pos, ey + graphArea.Top);
            }
        }

        /// <summary>
        /// バー描画
        /// </summary>
        private void DrawBars(Graphics g)
        {
            // Nothing is drawn for a null or empty list.
            if (this.Values == null || this.Values.Count == 0)
            {
                return;
            }

            /* クリップ */
            g.SetClip(this.graphArea);

            // The slot width uses integer division before the fraction. Example: 400 / 40 = 10,
            // times 0.6 gives 6. A slot narrower than 1 px gives 0, which becomes 1.
            int barWidth = (int)(graphArea.Width / this.CountBar * this.BarWidth);
            if ((barWidth & 1) == 0) ++barWidth; // 中心線を揃えるため常に奇数にしておく

            if (this.Values.Count != 0)
            {
                using (Pen pen = new Pen(this.BarGraphParam.BarColor, barWidth))
                {
                    int sx, ex;
                    // The window can extend past the data, for example after a manual zoom, so the
                    // loop stops at the last value.
                    for (int n = 0; n < this.CountBar; n++)
                    {
                        if (this.StartBar + n >= this.Values.Count)
                        {
                            break;
                        }

                        // Slot edges in pixels; the bar is drawn as a thick vertical line at the
                        // slot center.
                        sx = graphArea.Width * n / this.CountBar + graphArea.Left;  //ズームはスクロールなし
                        ex = graphArea.Width * (n + 1) / this.CountBar + graphArea.Left;

                        if (!Single.IsNaN(this.Values[n + this.StartBar]))
                        {
                            float value = this.Values[n + this.StartBar];
                            // IsLog 1 draws only positive values, IsLog 3 both signs, and every
                            // other log mode only negative values.
                            if (this.AxisY.IsLog != 0)
                            {
                                if (this.AxisY.IsLog == 1 && value <= 0)
                                {
                                    continue;
                                }
                                else if (this.AxisY.IsLog != 1 && this.AxisY.IsLog != 3 && value >= 0)
                                {
                                    continue;
                                }
                                // Converts to log units shifted by DecimalNum, floors the result
                                // at 0 and restores the sign of negative values. Example:
                                // DecimalNum 3 and 0.5 give -0.301 + 3 = 2.699, while -0.0001
                                // gives -4 + 3 = -1, which becomes 0. Zero gives negative
                                // infinity, which also becomes 0.
                                value = (float)Math.Log10(Math.Abs(this.ConvertUnit(value))) + this.AxisY.DecimalNum;
                                if (value < 0)
                                {
                                    value = 0;
                                }
                                else if (this.Values[n + this.StartBar] < 0)
                                {
                                    value = -value;
                                }
                            }
                            this.DrawBar(g, pen, (ex + sx) / 2, value);
                        }
                    }
                }
            }

            // クリップ解除
            g.ResetClip();
        }

        /// <summary>
        /// 基準線の描画
        /// </summary>
        private void DrawReferenceLine(Graphics g)
        {
            // Reference lines are optional and controlled by the parameters.
            if (!this.BarGraphParam.DisplayRefLine)
            {
                return;
            }

            List<int> refLines = new List<int>();

            //位置の計算,理想線
            int pos;

            // Log mode places lines at plus and minus the reference value in the same log units as
            // the bars, without ConvertUnit. A zero reference draws nothing.
            if (this.AxisY.IsLog != 0)
            {
                if (this.BarGraphParam.RefLineValue == 0)
                {
                    return;
                }
                float value = (float)Math.Log10(this.BarGraphParam.RefLineValue) + this.AxisY.DecimalNum;
                if (value < 0)
                {
                    value = 0;
                }

                refLines.Add(this.AxisY.GetPixelData(-value));
                refLines.Add(this.AxisY.GetPixelData(value));
            }
            else
            {
                // Linear labels show value * DefaultSubUnit, so dividing the reference by it
                // places a reference given in display units at the matching label. Lines are drawn
                // at both signs.
                double refLineValue = this.ConvertRefUnit(this.BarGraphParam.RefLineValue);
                refLines.Add(this.AxisY.GetPixelData(-refLineValue));
                refLines.Add(this.AxisY.GetPixelData(refLineValue));
            }

            using (Pen scalePen = new Pen(this.BarGraphParam.RefLine.Color))
            {
                for (int n = 0; n < refLines.Count; n++)
                {
                    pos = refLines[n];
                    // GetPixelData gives offsets from the top, so only offsets within the plot
                    // height are drawn, shifted by Top.
                    if (pos >= 0 && pos <= graphArea.Height)
                    {
                        pos += graphArea.Top;
                        scalePen.DashStyle = (System.Drawing.Drawing2D.DashStyle)this.BarGraphParam.RefLine.Style;
                        g.DrawLine(scalePen, this.graphArea.Left + 1, pos, this.graphArea.Right - 1, pos);
                    }
                }
            }
        }

        /// <summary>
        /// カーソルライン描画
        /// </summary>
        private void DrawCursorLine(Graphics g)
        {
            if (!this.VisibleCursorLine)
            {
                return;
            }
            // No cursor is set, or the cursor lies outside the visible window.
            if (this.CursorLine.X == -1)
            {
                return;
            }
            if (this.CursorLine.X < this.StartBar)
            {
                return;
            }
            if (this.CursorLine.X > this.StartBar + this.CountBar - 1)
            {
                return;
            }
            // Centers the line in the cursor's slot. Example: StartBar 10, 20 bars across 400 px
            // and cursor 15 give 5 * 20 + 10 = 110 px from the left edge.
            int pos = this.CursorLine.X - this.StartBar;
            float barWidth = (float)graphArea.Width / (float)this.CountBar;
            pos = (int)(pos * barWidth + barWidth * 0.5f) + this.graphArea.Left;

            // The triangle's tip sits one pixel above the plot, in the top margin.
            Point cur = new Point(pos, this.graphArea.Top - 1);
            this.DrawTriangle(g, cur, this.BarGraphParam.CursorColor);
            if (this.DisplayCursorLine)
            {
                using (Pen cursorPen = new Pen(this.BarGraphParam.CursorColor, 3))
                {
                    g.DrawLine(cursorPen, pos, this.graphArea.Top, pos, this.graphArea.Bottom);
                }
            }
        }

        /// <summary>
        /// 目盛り間隔を決める
        /// </summary>
        private float GetScalePitch(float width)
        {
            // Returns the largest pitch whose double fits in width. Example: width 3 rejects 10, 5
            // and 2 and returns 1. Below 0.02 it returns 0.005.
            var nScales = new float[] { 10f, 5f, 2f, 1f, 0.5f, 0.2f, 0.1f, 0.05f, 0.02f, 0.01f };

            for (int n = 0; n < nScales.Length; n++)
            {
                if (nScales[n] * 2 <= width)
                {
                    return nScales[n];
                }
            }
            return 0.005f;
        }

        /// <summary>
        /// グラフ部の矩形をセットする
        /// </summary>
        private void SetGraphArea()
        {

            // Label font height feeds GetBottomSpace, so it is measured before the margins are
            // computed.
            using (var g = this.CreateGraphics())
            {
                SizeF size = g.MeasureString("0123456789", this.SelectFont, 1000, new StringFormat());
                this.scaleTextHeight = (int)Math.Round(size.Height);
            }

            // The width uses the client size and the height uses the control height. The margins
            // are measured again here because they depend on the current font, UnitX and scroll
            // bar visibility.
            this.graphArea.X = this.GetLeftSpace();
            this.graphArea.Y = this.GetTopSpace();
            this.graphArea.Width = this.ClientSize.Width - this.GetLeftSpace() - this.GetRightSpace();
            this.graphArea.Height = this.Height - this.GetTopSpace() - this.GetBottomSpace();

            // Keeps the scroll bar directly under the plot and exactly as wide, so its thumb
            // positions match the bar columns.
            this.hScrollBar.Left = graphArea.X;
            this.hScrollBar.Top = graphArea.Y + graphArea.Height + 1;
            this.hScrollBar.Width = graphArea.Width;
        }

        /// <summary>
        /// Replaces the default background with the configured color over the invalidated area. It
        /// reads BarGraphParam, which must already be assigned.
        /// </summary>
        protected override void OnPaintBackground(PaintEventArgs e)
        {
            using (SolidBrush brush = new SolidBrush(this.BarGraphParam.BackColor))
            {
                e.Graphics.FillRectangle(brush, e.ClipRectangle);
            }
        }

        /// <summary>
        /// Zero is treated as "no conversion". Example: a unit of 1000 turns 0.5 into 500.
        /// </summary>
        private double ConvertUnit(double value)
        {
            if (this.DefaultSubUnit != 0)
            {
                return value * this.DefaultSubUnit;
            }
            return value;
        }

        /// <summary>
        /// Inverse of ConvertUnit: a reference of 500 with a unit of 1000 becomes 0.5.
        /// </summary>
        private double ConvertRefUnit(double value)
        {
            if (this.DefaultSubUnit != 0)
            {
                return value / this.DefaultSubUnit;
            }
            return value;
        }

        /// <summary>
        /// Room for a label as wide as "-1.000000", plus 60 px; the zoom buttons at x 4 to 51 also
        /// sit in this margin.
        /// </summary>
        private int GetLeftSpace()
        {
            SizeF size;
            using (var g = this.CreateGraphics())
            {
                size = g.MeasureString("-1.000000", this.SelectFont, 1000, new StringFormat());
            }

            return (int)Math.Round(size.Width) + 60;
        }

        /// <summary>
        /// 10 px without UnitX. Otherwise the unit text width plus the 2 px gap that DrawXAxis
        /// uses.
        /// </summary>
        private int GetRightSpace()
        {
            if (string.IsNullOrEmpty(this.UnitX))
            {
                return 10;
            }
            SizeF size;
            using (var g = this.CreateGraphics())
            {
                size = g.MeasureString(this.UnitX, this.SelectFont, 1000, new StringFormat());
            }           
            return (int)Math.Round(size.Width) + 2;
        }

        /// <summary>
        /// Fixed margin holding lblUnit at (4, 4) and the 8 px cursor triangle above the plot.
        /// </summary>
        private int GetTopSpace()
        {
            return 24;
        }

        /// <summary>
        /// 1.2 times the label height for the X labels, plus the scroll bar height while it is
        /// shown.
        /// </summary>
        private int GetBottomSpace()
        {
            var result = (int)(this.scaleTextHeight * 1.2);
            if (this.hScrollBar.Visible)
            {
                result += this.hScrollBar.Height;
            }
            return result;
        }

        /// <summary>
        /// Downward-pointing triangle with its tip at pos, 14 px wide and 8 px tall.
        /// </summary>
        private void DrawTriangle(Graphics g, Point pos, Color color)
        {
            Point[] points = new Point[3];
            points[0] = new Point(pos.X, pos.Y);
            points[1] = new Point(pos.X - 7, pos.Y - 8);
            points[2] = new Point(pos.X + 7, pos.Y - 8);

            using (SolidBrush brush = new SolidBrush(color))
            {
                g.FillPolygon(brush, points);
            };


        }
        #endregion
        #endregion

        #region コンポーネント デザイナー

        /// <summary>
        /// Owns the context menu and tooltip so Dispose releases them with the control.
        /// </summary>
        private IContainer components = null;
        private ContextMenuStrip conMenu;
        private ToolStripMenuItem tsmCursor;
        private Label lblUnit;
        private Button btnZoomReset;
        private Button btnZoomResetVertical;
        private Button btnZoomDown;
        private Button btnZoomUp;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out the child controls and wires only the Load handler. The four zoom buttons sit
        /// in a 2 by 2 grid anchored to the bottom left, and their tooltip texts are set in Load.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.conMenu = new ContextMenuStrip(this.components);
            this.tsmCursor = new ToolStripMenuItem();
            this.lblUnit = new Label();
            this.btnZoomReset = new Button();
            this.btnZoomResetVertical = new Button();
            this.btnZoomDown = new Button();
            this.btnZoomUp = new Button();
            this.toolTip = new ToolTip(this.components);
            this.conMenu.SuspendLayout();
            this.SuspendLayout();
            //
            // conMenu
            //
            this.conMenu.Items.AddRange(new ToolStripItem[] { this.tsmCursor });
            this.conMenu.Name = "contextMenuStrip";
            this.conMenu.Size = new Size(111, 26);
            //
            // tsmCursor
            //
            this.tsmCursor.Name = "tsmCursor";
            this.tsmCursor.Size = new Size(110, 22);
            this.tsmCursor.Text = "カーソル";
            //
            // lblUnit
            //
            this.lblUnit.AutoSize = true;
            this.lblUnit.BackColor = Color.Transparent;
            this.lblUnit.Location = new Point(4, 4);
            this.lblUnit.Name = "lblUnit";
            this.lblUnit.Size = new Size(0, 12);
            this.lblUnit.TabIndex = 1;
            //
            // btnZoomReset
            //
            this.btnZoomReset.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.btnZoomReset.Image = Resources.ZoomReset;
            this.btnZoomReset.Location = new Point(28, 294);
            this.btnZoomReset.Name = "btnZoomReset";
            this.btnZoomReset.Size = new Size(23, 23);
            this.btnZoomReset.TabIndex = 7;
            this.btnZoomReset.UseVisualStyleBackColor = true;
            //
            // btnZoomResetVertical
            //
            this.btnZoomResetVertical.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.btnZoomResetVertical.Image = Resources.ZoomVerticalReset;
            this.btnZoomResetVertical.Location = new Point(4, 294);
            this.btnZoomResetVertical.Name = "btnZoomResetVertical";
            this.btnZoomResetVertical.Size = new Size(23, 23);
            this.btnZoomResetVertical.TabIndex = 6;
            this.btnZoomResetVertical.UseVisualStyleBackColor = true;
            //
            // btnZoomDown
            //
            this.btnZoomDown.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.btnZoomDown.Image = Resources.ZoomDown;
            this.btnZoomDown.Location = new Point(28, 270);
            this.btnZoomDown.Name = "btnZoomDown";
            this.btnZoomDown.Size = new Size(23, 23);
            this.btnZoomDown.TabIndex = 5;
            this.btnZoomDown.UseVisualStyleBackColor = true;
            //
            // btnZoomUp
            //
            this.btnZoomUp.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.btnZoomUp.Image = Resources.ZoomUP;
            this.btnZoomUp.Location = new Point(4, 270);
            this.btnZoomUp.Name = "btnZoomUp";
            this.btnZoomUp.Size = new Size(23, 23);
            this.btnZoomUp.TabIndex = 4;
            this.btnZoomUp.UseVisualStyleBackColor = true;
            //
            // BarGraphControl
            //
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ContextMenuStrip = this.conMenu;
            this.Controls.Add(this.btnZoomReset);
            this.Controls.Add(this.btnZoomResetVertical);
            this.Controls.Add(this.btnZoomDown);
            this.Controls.Add(this.btnZoomUp);
            this.Controls.Add(this.lblUnit);
            this.MinimumSize = new Size(50, 50);
            this.Name = "BarGraphControl";
            this.Size = new Size(547, 323);
            this.Load += new EventHandler(this.UcBarControl_Load);
            this.conMenu.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
