/*
 * Draws one or more series of float samples as a WinForms waveform graph, with the sample index on
 * the X axis, one or two value axes keyed "left" and "right", grid and reference lines, and A, B
 * and N cursors. AxisX and AxisY turn data values into pixel offsets inside graphArea;
 * SetGraphArea works that rectangle out from measured text, and Paint rescales every axis before
 * it draws axes, series, reference lines and then cursors. A left press inside the graph starts a
 * cursor drag or a rubber-band zoom over a bitmap snapshot of the control, and the release commits
 * the change. When the X window is narrowed, a horizontal scroll bar appears, and its Value sets
 * AxisXData.Min. Button and cursor actions go out through GraphEvent as a one-entry dictionary
 * whose key names the action, and the handler does the rest.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.PW336XWave;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class WaveGraphControl : UserControl
    {
        #region 列挙子定義
        /// <summary>
        /// Each value is also an index into refCusror, and CursorMax is that array's length, so
        /// CursorNone takes index 0 as a real slot that is normally never shown.
        /// </summary>
        public enum ViewCursor
        {
            CursorNone,     // カーソルなし
            CursorA,        // カーソル A
            CursorB,        // カーソル B
            CursorN,        // カーソル N
            /// <summary>
            /// Must stay last, because it sizes refCusror and bounds every index taken from this
            /// enum.
            /// </summary>
            CursorMax       // カーソルの最大個数
        }

        /// <summary>
        /// カーソルの移動種別
        /// </summary>
        public enum ViewCursorMoveType
        {
            NONE,           // なし
            MAX,            // 最大値
            MIN,            // 最小値
            MAXPOS,         // 極大点
            MINPOS,         // 極小点
            /// <summary>
            /// ZEROCROSS_PREV stops on the sample before a sign change and ZEROCROSS_NEXT on the
            /// sample after it, as MoveCursorSub shows.
            /// </summary>
            ZEROCROSS_PREV, // ゼロクロス点(前)
            ZEROCROSS_NEXT, // ゼロクロス点(後)
        }
        #endregion

        #region カスタムイベント
        public delegate void GraphEventHandler(object source, GraphEventArgs e);

        /// <summary>
        /// Carries one action per event. Values holds a single key such as "ZoomUp", "ResetPlot",
        /// "ResetVertical", "ChangeCursor", "VisibleCursor" or "DegreePos", and the value is a
        /// ViewCursor, an int cursor index or null, depending on the raiser.
        /// </summary>
        public class GraphEventArgs : EventArgs
        {
            public Dictionary<string, object> Values
            {
                get;
                private set;
            }

            public GraphEventArgs(Dictionary<string, object> value)
            {
                Values = value;
            }
        }

        /// <summary>
        /// Raised synchronously through ?.Invoke, so nothing happens when no handler is attached.
        /// The zoom and reset buttons change nothing inside the control; they only raise this
        /// event.
        /// </summary>
        public event EventHandler<GraphEventArgs> GraphEvent;
        #endregion

        #region カーソル制御
        /// <summary>
        /// State of one cursor. Position is a sample index in data coordinates, not pixels.
        /// Triangle is the hit polygon that DrawCursorLine rebuilds on every paint.
        /// </summary>
        private class CursorLine
        {
            /// <summary>
            /// Tip of the triangle marker in client pixels. DrawCursorLine puts it one pixel above
            /// graphArea.Top.
            /// </summary>
            public Point CenterPos;
            /// <summary>
            /// Null whenever the cursor was not drawn on the last paint (hidden or outside the X
            /// window), so Contains then reports no hit.
            /// </summary>
            public Point[] Triangle;
            public bool IsVisible { set; get; }

            /// <summary>
            /// When false, only the triangle is drawn and the cursor cannot be grabbed from inside
            /// the graph area, since the mouse handlers skip non-line cursors there.
            /// </summary>
            public bool IsLine { set; get; } = true;

            public Color Color { set; get; } = Color.Yellow;
            /// <summary>
            /// The line pen width is Width * 2 - 1, so 1 gives a 1-pixel line and 2 gives 3 pixels.
            /// The focus outline is drawn at xPos ± Width, just outside that line.
            /// </summary>
            public int Width { set; get; } = 1;
            public bool IsFocus { get; set; }

            /// <summary>
            /// Sample index. GetCursor writes it from the mouse; MoveCursor, MoveFocusCursor and
            /// MoveSelectCursor write it from code.
            /// </summary>
            public int Position { set; get; }

            /// <summary>
            /// Even-odd ray test: a ray runs left to right through pos, and each polygon edge it
            /// crosses to the right of pos flips the result. Example with the triangle
            /// (100,19),(90,5),(110,5) and pos (100,10): the first edge crosses y=10 at x≈93.6,
            /// which is not right of 100; the flat top edge is skipped; the last edge crosses at
            /// x≈106.4, so there is one flip and the result is true.
            /// </summary>
            public bool Contains(Point pos)
            {
                bool bContains = false;
                // Cursors not drawn on the last paint have no polygon and can never be hit.
                if (Triangle == null)
                {
                    return false;
                }
                // The modulo joins the last vertex back to the first, so the polygon is closed.
                for (int cnt = 0; cnt < Triangle.Length; cnt++)
                {
                    Point pointStart = Triangle[cnt];
                    Point pointEnd = Triangle[(cnt + 1) % Triangle.Length];

                    //始点(X1, Y1)、終点(X2, Y2)を通る直線上にあるy座標がpos.yならば
                    //求めるx座標は、pos.x = (x2 - x1) * (pos.y - y1) / (y2 - y1) + x1
                    //直線の左にあるものとすると、pos.x < (x2 - x1) * (pos.y - y1) / (y2 - y1) + x1
                    if (pointStart.Y > pos.Y != pointEnd.Y > pos.Y && pos.X < (float)((pointEnd.X - pointStart.X) * (pos.Y - pointStart.Y)) / (float)(pointEnd.Y - pointStart.Y) + pointStart.X)
                    {
                        // Because the straddle test must pass first, pointEnd.Y - pointStart.Y is
                        // never zero when the division runs, so horizontal edges cannot divide by
                        // zero.
                        bContains = !bContains;
                    }
                }
                return bContains;
            }
        }
        #endregion

        #region Axis情報
        /// <summary>
        /// X軸情報クラス
        /// </summary>
        public class AxisX
        {
            /// <summary>
            /// Min and Max are the visible window in sample indices. DataMin and DataMax are the
            /// full extent that ResetAxis returns to and MoveFocusCursor uses as its limits.
            /// </summary>
            public double Min { get; set; } = -1;
            public double Max { get; set; } = 1;
            public double DataMin { get; set; } = -1;
            public double DataMax { get; set; } = 1;
            /// <summary>
            /// Pixels per sample step. Only SetScale sets it, and Paint calls SetScale each time
            /// before any conversion.
            /// </summary>
            public double Scale { get; private set; } = 1;
            public double Range { get { return Max - Min; } }

            /// <summary>
            /// スケール
            /// </summary>
            /// <param name="pixles">表示領域</param>
            public void SetScale(int pixles)
            {
                PixelWidth = pixles;
                // pixles / Range is int over double, so the division is in floating point.
                // Example: a width of 500 with Min 0 and Max 999 gives a Scale of about 0.5005.
                Scale = pixles / Range;
            }

            /// <summary>
            /// Gives the offset from graphArea.Left, not a client coordinate; callers add
            /// graphArea.Left. Example: Min 100 and Scale 0.5 put sample 300 at 100 px. The result
            /// goes through long and is clamped to the Int16 range, so samples far outside the
            /// window still give bounded coordinates and the int cast cannot overflow.
            /// </summary>
            public int GetPixelData(double value)
            {
                long pixel = (long)Math.Round((value - Min) * Scale);
                if (pixel < short.MinValue)
                {
                    pixel = short.MinValue;
                }
                if (pixel > short.MaxValue)
                {
                    pixel = short.MaxValue;
                }
                return (int)pixel;
            }

            /// <summary>
            /// Inverse of GetPixelData and not rounded. GetCursor rounds the result and
            /// GetZoomCursor floors it. Example: Min 100 and Scale 0.5 turn pixel 101 into 302.0.
            /// </summary>
            public double GetActualData(int pixel)
            {
                return (double)pixel / Scale + Min;
            }

            int PixelWidth = 1;

            /// <summary>
            /// Sets the window back to the full extent but does not rescale; the next Paint does
            /// that.
            /// </summary>
            public void ResetAxis()
            {
                Min = DataMin;
                Max = DataMax;
            }
        }

        /// <summary>
        /// Y軸情報クラス
        /// </summary>
        public class AxisY
        {
            /// <summary>
            /// Min and Max are the visible value window. DataMin/DataMax and
            /// ActualDataMin/ActualDataMax are the two default windows that ResetAxis can pick.
            /// </summary>
            public double Min { get; set; } = -1;
            public double Max { get; set; } = 1;
            public double DataMin { get; set; } = -1;   // 波形データ最小値
            public double DataMax { get; set; } = 1;    // 波形データ最大値
            public double ActualDataMin { get; set; } = -1; // 波形データ実数値最小値
            public double ActualDataMax { get; set; } = 1;  // 波形データ実数値最大値
            /// <summary>
            /// Pixels per value unit, set by SetScale from the graph height.
            /// </summary>
            public double Scale { get; private set; } = 1;
            public double Range { get { return Max - Min; } }
            /// <summary>
            /// Printed after cursor values and, in brackets, in the rotated axis title.
            /// </summary>
            public string Unit;
            public string SubUnit = string.Empty;   // 組み合わせた中間単位
            /// <summary>
            /// Decimal places for GetValueText; it becomes the precision of the "F" format.
            /// </summary>
            public int DigitNumber;
            /// <summary>
            /// DefExpRange takes the base-10 exponent from this, so only powers of ten give an
            /// exact shift.
            /// </summary>
            public float SubUnitScale;      // 単位に対する実数値
            public bool IsVisible = true;   // メモリ表示有無
            public int ExpRange;             // フォーマット時指数
            /// <summary>
            /// Example: SubUnitScale 1000 gives 3 and 0.001 gives -3. Zero gives 0, which avoids
            /// Log10(0), and the rounding absorbs float error in SubUnitScale.
            /// </summary>
            public int DefExpRange
            {
                get
                {
                    if (SubUnitScale != 0)
                    {
                        return (int)Math.Round(Math.Log10(SubUnitScale));
                    }
                    else
                    {
                        return 0;
                    }
                }
            }
            /// <summary>
            /// Lets GetPixelData flip the axis so that larger values are higher, with pixel 0 at
            /// the top.
            /// </summary>
            private int pixelHeight = 1;
            /// <summary>
            /// Remembers which default window ResetAxis used last, so GetDefRange and the zoom
            /// limits in IsZoomRange measure against the same one.
            /// </summary>
            private bool IsAreaReset = true;

            /// <summary>
            /// 目盛指定ステップ量
            /// </summary> 
            private double gaugeStep;
            /// <summary>
            /// Gives the user step only while the axis shows exactly one of its two default
            /// windows. After any zoom it gives 0 and the drawing code uses the computed grid step.
            /// Exact equality works because ResetAxis copies those fields straight into Min and
            /// Max.
            /// </summary>
            public double GaugeStep
            {
                set { gaugeStep = value; }
                get
                {
                    if (gaugeStep != 0)
                    {
                        if (Min == DataMin && Max == DataMax)
                        {
                            // 波形データ最大最小でプロットしている場合は設定値
                            return gaugeStep;
                        }
                        if (Min == ActualDataMin && Max == ActualDataMax)
                        {
                            // 波形データ実数値でプロットしている場合は設定値
                            return gaugeStep;
                        }
                    }
                    return 0;
                }
            }

            /// <summary>
            /// スケール
            /// </summary>
            /// <param name="pixles">表示領域</param>
            public void SetScale(int pixles)
            {
                pixelHeight = pixles;
                // Recomputed on every paint, because graphArea.Height changes with resizing, fonts
                // and scroll bar visibility.
                Scale = pixles / Range;
            }

            /// <summary>
            /// Measured down from the top: Max maps to 0 and Min to pixelHeight. Example: height
            /// 200, Min -1 and Max 1 give Scale 100, so 0 maps to 100, 1 to 0 and -1 to 200. The
            /// result is clamped to Int16 like AxisX.
            /// </summary>
            public int GetPixelData(double value)
            {
                long pixel = pixelHeight - (long)Math.Round((value - Min) * Scale);
                if (pixel < short.MinValue)
                {
                    pixel = short.MinValue;
                }
                if (pixel > short.MaxValue)
                {
                    pixel = short.MaxValue;
                }
                return (int)pixel;
            }

            /// <summary>
            /// Inverse of GetPixelData. Example with the same axis: pixel 50 gives (200 - 50) / 100
            /// - 1 = 0.5. MouseUp uses this to turn the zoom rectangle's Y pixels into values.
            /// </summary>
            public double GetActualData(int pixel)
            {
                return (pixelHeight - pixel) / Scale + Min;
            }

            /// <summary>
            /// true selects the ActualData window and false the Data window. The choice is stored
            /// for GetDefRange.
            /// </summary>
            public void ResetAxis(bool areset = false)
            {
                IsAreaReset = areset;
                if (areset)
                {
                    Min = ActualDataMin;
                    Max = ActualDataMax;
                }
                else
                {
                    Min = DataMin;
                    Max = DataMax;
                }
            }

            /// <summary>
            /// Gives the window that IsZoomRange treats as 1x zoom.
            /// </summary>
            public double[] GetDefRange()
            {
                if (IsAreaReset)
                {
                    return new[] { ActualDataMin, ActualDataMax };
                }
                return new[] { DataMin, DataMax };
            }

            /// <summary>
            /// 表示指数を適用した値を取得
            /// </summary>
            /// <param name="value"></param>
            /// <returns></returns>
            public double GetExpValue(double value)
            {
                // デフォルトの指数ズレ補正
                if (DefExpRange != 0)
                {
                    // Shifts by the default exponent first. Example with SubUnitScale 1000
                    // (DefExpRange 3): 2500 becomes 2.5.
                    value = value * Math.Pow(10.0, -DefExpRange);
                }

                // ユーザ指定の指数調整
                if (ExpRange != 0)
                {
                    // A user exponent shifts further: with ExpRange 3, that 2.5 becomes 0.0025.
                    value = value * Math.Pow(10, -ExpRange);
                }
                else
                {
                    // 中間単位が設定されている場合は補正を戻す
                    if (!string.IsNullOrEmpty(SubUnit))
                    {
                        // Undoes the default shift when a SubUnit prefix is shown, so with
                        // ExpRange 0 and a non-empty SubUnit the value comes back unchanged (2500
                        // stays 2500). The prefix in the text carries the scale in that case.
                        value = value * Math.Pow(10.0, DefExpRange);
                    }
                }

                // With ExpRange 0 and an empty SubUnit, the net result is the value divided by
                // 10^DefExpRange.
                return value;

            }
            /// <summary>
            /// 有効数字のみの値を取得
            /// </summary>
            /// <param name="value"></param>
            /// <returns></returns>
            public string GetValueText(double value, string format = "F")
            {
                // Zero skips the significant-digit step because Log10(0) is negative infinity,
                // which would make pow_num infinite.
                if (value != 0.0d)
                {
                    // 単位変換
                    value = GetExpValue(value);

                    // 有効数字を取得
                    const int NUMMER_MAX = 6;
                    // Rounds to six significant digits: pow_num = 10^(6 - floor(log10|v|) - 1).
                    // Example: 1234.5678 gives floor(log10) = 3, pow_num 100, and
                    // Math.Round(123456.78) / 100 = 1234.57. The invariant "F" format with
                    // DigitNumber 1 then prints "1234.6".
                    double pow_num = Math.Pow(10.0, NUMMER_MAX - Math.Floor(Math.Log10(Math.Abs(value))) - 1);
                    // Math.Round without a mode rounds midpoints to even, so a value exactly
                    // halfway drops its last kept digit toward an even one.
                    value = Math.Round(value * pow_num) / pow_num;
                }

                // 小数点以下表示桁数を適用
                return value.ToString(format + DigitNumber.ToString(CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);
            }
        }

        /// <summary>
        /// 系列情報
        /// </summary>
        public class Series
        {
            /// <summary>
            /// Key into channel2Label, which picks the on-screen label for this series' cursor
            /// value. MoveCursor also finds series by it.
            /// </summary>
            public Channel Channel;
            public bool IsVisible = true;
            /// <summary>
            /// Picks the AxisYData entry that scales this series. A series whose key has no axis is
            /// skipped when drawn.
            /// </summary>
            public string KeyYAxis = string.Empty;
            /// <summary>
            /// Cast straight to DashStyle, so it must be a valid DashStyle value.
            /// </summary>
            public int Drawtype;
            /// <summary>
            /// 0 draws no marks. Any other value goes to DrawingAssist.DrawMark for every plotted
            /// point.
            /// </summary>
            public int Drawmark;
            public int LineWidth;
            public int MarkSize;
            public Color LineColor = Color.Black;
            public Color MarkColor = Color.Black;
            /// <summary>
            /// Sample values. The list index is the X coordinate, so sample i is drawn at
            /// AxisXData.GetPixelData(i).
            /// </summary>
            public List<float> Points = new List<float>();
        }

        /// <summary>
        /// 目盛線
        /// </summary>
        public class GridLine
        {
            /// <summary>
            /// Only the first GridLine keyed "left" and the first keyed "right" are used. Lines are
            /// drawn at that axis's tick positions across the graph.
            /// </summary>
            public string KeyYAxis = string.Empty;
            public int Drawtype;
            public Color LineColor = Color.Black;
        }

        /// <summary>
        /// 基準線
        /// </summary>
        public class RefLine
        {
            /// <summary>
            /// Must name a key in AxisYData: DrawReferenceLine indexes the dictionary directly, so
            /// a missing key throws KeyNotFoundException during Paint.
            /// </summary>
            public string KeyYAxis = string.Empty;
            public int Drawtype;
            public Color LineColor = Color.Black;
            /// <summary>
            /// In data units of the chosen axis. The line is drawn only when that value falls
            /// inside the current vertical window.
            /// </summary>
            public double Value;
        }
        #endregion

        /// <summary>
        /// Tolerance in pixels on either side of a cursor line for grabbing it and for the VSplit
        /// mouse pointer.
        /// </summary>
        private const int ZOOM_DIFF_PIXEL = 5;
        private const int MesureSize = 5;
        /// <summary>
        /// Used at alpha 128 for the drag line and the zoom rectangle, so the snapshot shows
        /// through.
        /// </summary>
        private Color ZOOM_RECT_COLOR = Color.Orange;

        /// <summary>
        /// Start values only; SetGraphArea replaces all three with sizes measured in scaleFont.
        /// </summary>
        private int scaleTextHeight = 8;
        private int scaleTextWidth = 50;
        private int legendWidth = 50;

        /// <summary>
        /// Hides X labels and reduces the bottom margin to 5 px. It takes effect on the next
        /// SetGraphArea.
        /// </summary>
        public bool IsGaugeOff
        {
            set; get;
        }

        /// <summary>
        /// Total sample count. It sets the scroll bar Maximum (PlotCount - 1) and the widest X
        /// label, and ZoomHorizontal compares it with the visible window to decide whether the full
        /// range is shown.
        /// </summary>
        public int PlotCount
        {
            get;
            set;
        } = 1;

        public Color LeftGaugeColor
        {
            set;
            get;
        } = Color.Gray;

        public Color RightGaugeColor
        {
            set;
            get;
        } = Color.Gray;

        public Color GraphBackColor
        {
            set;
            get;
        } = Color.White;

        /// <summary>
        /// Drawn as that many nested rectangles, each one pixel further out. It also moves tick
        /// marks and enlarges the top and bottom margins.
        /// </summary>
        public int GraphBorderWidth = 1;

        public Color GraphBorderColor = Color.Black;

        public Color GaugeXColor = Color.Black;

        public float BarWidth
        {
            set;
            get;
        } = 0.6f;

        /// <summary>
        /// Drawn just right of the graph's bottom-right corner when not empty.
        /// </summary>
        public string UnitX
        {
            set;
            get;
        } = String.Empty;

        /// <summary>
        /// Title of the left axis. When the axis has a Unit, "[SubUnit+Unit]" is appended, so "U"
        /// with "k" and "V" becomes "U[kV]".
        /// </summary>
        public string UnitYLeft
        {
            set;
            get;
        } = String.Empty;

        public string UnitYRight
        {
            set;
            get;
        } = String.Empty;

        /// <summary>
        /// Drawn in list order. MoveCursor and MoveSelectCursor read SeriesData[0].Points.Count, so
        /// those calls need at least one series.
        /// </summary>
        public List<Series> SeriesData
        {
            private set;
            get;
        } = new List<Series>();

        /// <summary>
        /// GetAxisXData returns this same instance, so the caller and the zoom and scroll code act
        /// on one shared object until SetAxisXData replaces it.
        /// </summary>
        private AxisX AxisXData = new AxisX();
        /// <summary>
        /// Only the keys "left" and "right" get axes drawn; series and reference lines find their
        /// axis through the same keys.
        /// </summary>
        private Dictionary<string, AxisY> AxisYData = new Dictionary<string, AxisY>();
        private List<GridLine> Grids = new List<GridLine>();
        private List<RefLine> RefLines = new List<RefLine>();

        /// <summary>
        /// Created in Load, not in InitializeComponent, so SetGraphArea, GetBottomSpace and every
        /// method that touches the bar need Load to have run first.
        /// </summary>
        HScrollBar hScrollBar;

        #region scaleFont初期化
        /// <summary>
        /// Index into selectFonts. The default 2 is the control's own font size.
        /// </summary>
        private int _SelectFont = 2;
        /// <summary>
        /// Filled in the constructor with 14 pt, 12 pt, the control's font size and 7 pt, all in
        /// the control's font family.
        /// </summary>
        private readonly Font[] selectFonts = new Font[4];
        #endregion

        #region カーソル
        /// <summary>
        /// Slot 1 matches ViewCursor.CursorA, as slot 2 matches B and slot 3 matches N in the
        /// properties below.
        /// </summary>
        public int CursorA
        {
            get
            {
                return refCusror[1].Position;
            }
            set
            {
                refCusror[1].Position = value;
            }
        }

        public int CursorB
        {
            get
            {
                return refCusror[2].Position;
            }
            set
            {
                refCusror[2].Position = value;
            }
        }

        public int CursorN
        {
            get
            {
                return refCusror[3].Position;
            }
            set
            {
                refCusror[3].Position = value;
            }
        }

        public bool IsVisibleCursorN
        {
            get
            {
                return refCusror[3].IsVisible;
            }
            set
            {
                refCusror[3].IsVisible = value;
            }
        }
        /// <summary>
        /// The getter is true if either A or B shows; the setter always sets both.
        /// </summary>
        public bool IsVisibleCursorAB
        {
            get
            {
                return (refCusror[1].IsVisible || refCusror[2].IsVisible);
            }
            set
            {
                refCusror[1].IsVisible = value;
                refCusror[2].IsVisible = value;
            }
        }

        /// <summary>
        /// When true, DrawCursorLine outlines the focused cursor in black.
        /// </summary>
        public bool IsSelectCursor = true;

        public bool IsVisibleCursorLineN
        {
            get
            {
                return refCusror[3].IsLine;
            }
            set
            {
                refCusror[3].IsLine = value;
            }
        }
        public bool IsVisibleCursorLineAB
        {
            get
            {
                return (refCusror[1].IsLine || refCusror[2].IsLine);
            }
            set
            {
                refCusror[1].IsLine = value;
                refCusror[2].IsLine = value;
            }
        }

        /// <summary>
        /// カーソル文字色白指定
        /// </summary>
        public bool IsCursorTextWhite
        {
            // Picks the brush for the "A"/"B" letters that DrawTriangle writes above the markers.
            get { return _isCursorTextWhite; }
            set
            {
                _isCursorTextWhite = value;
            }
        }

        /// <summary>
        /// Accepts only 0 to 3; other values throw IndexOutOfRangeException. scaleFont starts null
        /// and only this setter assigns it, so it must be set before Load runs SetGraphArea, which
        /// measures text with it. Margins and label fonts pick up the change only on ResetPlot or
        /// ResetArea.
        /// </summary>
        public int SelectFont
        {
            set
            {
                _SelectFont = value;
                scaleFont = selectFonts[value];
            }
            get
            {
                return _SelectFont;
            }
        }

        /// <summary>
        /// The setter clears every focus flag and then sets one, so at most one cursor is focused;
        /// CursorMax would be out of range. The getter returns the first focused slot, or
        /// CursorNone when no slot has focus.
        /// </summary>
        public ViewCursor IsFocusCursor
        {
            set
            {
                for (int cnt = 0; cnt < refCusror.Length; cnt++)
                {
                    refCusror[cnt].IsFocus = false;
                }
                refCusror[(int)value].IsFocus = true;
            }
            get
            {
                int focus = Array.FindIndex(refCusror, x => x.IsFocus);
                if (focus == -1)
                {
                    return ViewCursor.CursorNone;
                }
                return (ViewCursor)focus;
            }
        }
        #endregion

        /// <summary>
        /// Filled in the constructor before InitializeComponent, so the cursor properties never
        /// reach a null element.
        /// </summary>
        private readonly CursorLine[] refCusror = new CursorLine[(int)ViewCursor.CursorMax];

        #region コントロール初期化
        public WaveGraphControl()
        {
            // Double buffering keeps the many Invalidate repaints from flickering.
            this.DoubleBuffered = true;

            for (int cnt = 0; cnt < refCusror.Length; cnt++)
            {
                refCusror[cnt] = new CursorLine();
            }

            InitializeComponent();

            // Runs after InitializeComponent, so Font is the control's font as set up by then.
            selectFonts[0] = new Font(Font.FontFamily, 14f);
            selectFonts[1] = new Font(Font.FontFamily, 12f);
            selectFonts[2] = new Font(Font.FontFamily, Font.SizeInPoints);
            selectFonts[3] = new Font(Font.FontFamily, 7f);

            // Menu captions come from resources and replace the designer text.
            tsmCursorN.Text = Properties.Resources.TS_TXT_WAVE_CHECK_CURSOR;
            tsmCursorAB.Text = Properties.Resources.TS_TXT_WAVE_CHECK_AB_CURSOR;
        }

        /// <summary>
        /// The order matters here: cursor defaults and the label map first, then the scroll bar,
        /// then SetGraphArea (which needs the bar), and only then the event wiring. Paint and
        /// Resize are hooked here instead of in the constructor, so they never run before
        /// hScrollBar exists.
        /// </summary>
        private void WaveGraphControl_Load(object sender, EventArgs e)
        {
            // カーソルの初期化
            refCusror[(int)ViewCursor.CursorNone].Position = -32768;
            // A, B and N start hidden at sample 0. The CursorNone slot gets -32768, which is
            // short.MinValue.
            refCusror[(int)ViewCursor.CursorA].Position = 0;
            refCusror[(int)ViewCursor.CursorA].IsVisible = false;
            refCusror[(int)ViewCursor.CursorB].Position = 0;
            refCusror[(int)ViewCursor.CursorB].IsVisible = false;
            refCusror[(int)ViewCursor.CursorN].Position = 0;
            refCusror[(int)ViewCursor.CursorN].IsVisible = false;

            // Links each channel to its value label. U4 shares lblU3 with U3, so when both series
            // exist, the one later in SeriesData sets the label last on each paint.
            channel2Label[Channel.U1] = lblU1;
            channel2Label[Channel.U2] = lblU2;
            channel2Label[Channel.U3] = lblU3;
            channel2Label[Channel.U4] = lblU3;
            channel2Label[Channel.I1] = lblI1;
            channel2Label[Channel.I2] = lblI2;
            channel2Label[Channel.I3] = lblI3;
            channel2Label[Channel.I12] = lblI12;

            // スクロールバーの初期化
            hScrollBar = new HScrollBar();
            // Stays hidden until a zoom narrows the X window; SetGraphArea sets its position and
            // width.
            hScrollBar.Visible = false;
            hScrollBar.TabStop = true;
            hScrollBar.TabIndex = 100;
            this.Controls.Add(hScrollBar);

            // グラフ表示領域初期設定
            SetGraphArea();

            // イベント関数設定
            SubscribeEvent();
            // Tooltips are attached after the buttons exist and use resource texts.
            SetToolTip();
        }

        private void SetToolTip()
        {
            toolTip.SetToolTip(btnZoomUp, Properties.Resources.TS_DESC_TOOLTIP_X_ZOOM_UP);
            toolTip.SetToolTip(btnZoomDown, Properties.Resources.TS_DESC_TOOLTIP_X_ZOOM_DOWN);
            toolTip.SetToolTip(btnZoomReset, Properties.Resources.TS_DESC_TOOLTIP_ALL_DISPLAY);
            toolTip.SetToolTip(btnZoomResetVertical, Properties.Resources.TS_DESC_TOOLTIP_AUTO_SCALE);
            toolTip.SetToolTip(btnZoomA_B, Properties.Resources.TS_DESC_TOOLTIP_ADJUST_CURSOR_AB);
        }

        /// <summary>
        /// Both menu items share TsmCursor_Click, which tells them apart by sender.
        /// </summary>
        private void SubscribeEvent()
        {
            this.Paint += new PaintEventHandler(WaveGraphControl_Paint);
            this.Resize += new EventHandler(WaveGraphControl_Resize);
            this.MouseDown += new MouseEventHandler(WaveGraphControl_MouseDown);
            this.MouseUp += new MouseEventHandler(WaveGraphControl_MouseUp);
            this.MouseMove += new MouseEventHandler(WaveGraphControl_MouseMove);
            this.hScrollBar.ValueChanged += new EventHandler(MHScrollBar_ValueChanged);
            this.conMenu.Opened += new EventHandler(ConMenu_Opened);
            this.tsmCursorN.Click += new EventHandler(TsmCursor_Click);
            this.tsmCursorAB.Click += new EventHandler(TsmCursor_Click);
            this.MouseWheel += new MouseEventHandler(WaveGraphControl_MouseWheel);
            this.btnZoomDown.Click += new System.EventHandler(this.BtnZoomDown_Click);
            this.btnZoomUp.Click += new System.EventHandler(this.BtnZoomUp_Click);
            this.btnZoomResetVertical.Click += new System.EventHandler(this.BtnZoomResetVertical_Click);
            this.btnZoomReset.Click += new System.EventHandler(this.BtnZoomReset_Click);
            this.btnZoomA_B.Click += new System.EventHandler(this.BtnZoomA_B_Click);
        }

        #region 内容変更制御
        /// <summary>
        /// Zooms X to the samples between cursors A and B. It needs both cursors visible and at
        /// different positions. Example: A=120 and B=40 give a window of 40..120 (Range 80),
        /// LargeChange 81 and, with PlotCount 1000, Maximum 999. The highest Value a user can reach
        /// is Maximum - LargeChange + 1 = 919, which keeps Min + Range within 999.
        /// </summary>
        private void BtnZoomA_B_Click(object sender, EventArgs e)
        {
            if (!refCusror[(int)ViewCursor.CursorA].IsVisible
                || !refCusror[(int)ViewCursor.CursorB].IsVisible)
            {
                return;
            }

            if (CursorA == CursorB)
            {
                return;
            }
            int start;
            int end;
            if (CursorA < CursorB)
            {
                start = CursorA;
                end = CursorB;
            }
            else
            {
                start = CursorB;
                end = CursorA;
            }

            AxisXData.Min = start;
            AxisXData.Max = end;

            // Showing the bar adds its height to the bottom margin, so graphArea must be
            // recomputed first.
            if (hScrollBar.Visible == false)
            {
                hScrollBar.Visible = true;
                SetGraphArea();
            }
            hScrollBar.Minimum = 0;
            hScrollBar.LargeChange = (int)AxisXData.Range + 1;
            hScrollBar.Maximum = PlotCount - 1;

            // If Value already equals start, ValueChanged does not fire, so the control repaints
            // directly. Otherwise setting Value raises MHScrollBar_ValueChanged, which keeps the
            // new Range and repaints.
            if (hScrollBar.Value == start)
            {
                Invalidate(false);
            }
            else
            {
                hScrollBar.Value = (int)AxisXData.Min;
            }

        }

        // 左右のメモリ上でのホイール操作で縦方向にズームする
        private void WaveGraphControl_MouseWheel(object sender, MouseEventArgs e)
        {
            // Only the wheel over the axis label margins zooms, and it zooms every Y axis
            // together. Each step moves both ends in by a quarter of the range (wheel forward) or
            // out by a quarter (backward). Example: -1..1 becomes -0.5..0.5, and one step back
            // gives -0.75..0.75, so the two directions are not exact inverses.
            if(e.X < graphArea.Left || e.X > graphArea.Right)
            {
                // First pass: check every axis and build its new range. The second pass applies
                // them, so either every axis zooms or none does.
                Dictionary<string, double[]> zoom_range = new Dictionary<string, double[]>();
                foreach (KeyValuePair<string, AxisY> range in AxisYData)
                {
                    AxisY y_axis_data = range.Value;
                    double zoom_value = y_axis_data.Range / 4;

                    if (e.Delta < 0)
                    {
                        zoom_value *= -1;
                    }

                    // One axis past its limit cancels the whole wheel step.
                    if (!IsZoomRange(y_axis_data, y_axis_data.Min + zoom_value, y_axis_data.Max - zoom_value))
                    {
                        return;
                    }

                    zoom_range[range.Key] = new[] { y_axis_data.Min + zoom_value, y_axis_data.Max - zoom_value };
                }

                foreach (KeyValuePair<string, AxisY> axis in AxisYData)
                {
                    AxisY y_axis_data = axis.Value;
                    double[] range = zoom_range[axis.Key];
                    y_axis_data.Min = range[0];
                    y_axis_data.Max = range[1];
                }

                Invalidate(false);

            }
        }

        // 指定された範囲がズームできるかを判定する
        private bool IsZoomRange(AxisY axis, double min, double max)
        {
            // Accepts a new range between 0.01 and 100 times the default window. Example: a
            // default of -1..1 (range 2) and a requested range 0.01 give 0.005, which is refused.
            double new_range = max - min;
            double[] default_range = axis.GetDefRange();
            double zoom_scale = new_range / (default_range[1] - default_range[0]);
            if (zoom_scale > 100.0 || zoom_scale < 0.01)
            {
                return false;
            }
            return true;
        }
        #endregion

        #region コンテキストメニュー，ボタン

        /// <summary>
        /// The N item toggles N alone; the A-B item toggles A and B together, taking the new state
        /// from A. The event value is CursorN or CursorA, and CursorA stands for the pair.
        /// </summary>
        private void TsmCursor_Click(object sender, EventArgs e)
        {
            // カーソル表示制御
            if (tsmCursorN == sender)
            {
                refCusror[(int)ViewCursor.CursorN].IsVisible = !refCusror[(int)ViewCursor.CursorN].IsVisible;
                GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                    {"VisibleCursor", ViewCursor.CursorN}
                    }));
            }
            else if (tsmCursorAB == sender)
            {
                bool flag = !refCusror[(int)ViewCursor.CursorA].IsVisible;
                refCusror[(int)ViewCursor.CursorA].IsVisible = flag;
                refCusror[(int)ViewCursor.CursorB].IsVisible = flag;
                GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                    {"VisibleCursor", ViewCursor.CursorA}
                    }));
            }
            Invalidate();
        }

        /// <summary>
        /// Check marks are read fresh from cursor visibility each time the menu opens, with A
        /// standing for the A-B pair.
        /// </summary>
        private void ConMenu_Opened(object sender, EventArgs e)
        {
            tsmCursorN.Checked = refCusror[(int)ViewCursor.CursorN].IsVisible;
            tsmCursorAB.Checked = refCusror[(int)ViewCursor.CursorA].IsVisible;
        }

        #endregion

        #region ワーク変数
        /// <summary>
        /// Only IsCursorTextWhite uses this field.
        /// </summary>
        private bool _isCursorTextWhite = false;
        /// <summary>
        /// Both lButtonDown and Capture must be true for MouseMove and MouseUp to treat the mouse
        /// as dragging.
        /// </summary>
        private bool lButtonDown;
        private Point lButtonDownPos;
        /// <summary>
        /// Plot rectangle in client pixels. Every pixel conversion adds its Left or Top to an axis
        /// offset.
        /// </summary>
        private Rectangle graphArea;
        /// <summary>
        /// Image of the whole control taken at mouse-down. MouseMove draws overlays on copies of
        /// it, and MouseUp disposes it.
        /// </summary>
        private Bitmap saveGraph;
        private Font scaleFont;
        /// <summary>
        /// zoomStart.X == int.MaxValue means there is no valid zoom rectangle. Otherwise X holds
        /// sample indices and Y holds pixels relative to graphArea.Top.
        /// </summary>
        private Point zoomStart, zoomEnd;
        /// <summary>
        /// The cursor being dragged, or CursorNone when the press started a zoom or a click.
        /// </summary>
        private ViewCursor dragCursor;
        /// <summary>
        /// Keeps the window width and moves it to start at Value. Example: with Range 80, Value 200
        /// gives a window of 200..280.
        /// </summary>
        private void MHScrollBar_ValueChanged(object sender, System.EventArgs e)
        {
            double range = AxisXData.Range;
            AxisXData.Min = hScrollBar.Value;
            AxisXData.Max = AxisXData.Min + range;

            Invalidate(false);
        }

        #endregion

        #endregion

        #region マウスイベント
        /// <summary>
        /// Only the left button counts. Outside the graph area, a press on a cursor triangle starts
        /// a cursor drag; any other press there hides cursor N and every value label. Inside the
        /// area, the press starts either a drag of a nearby line cursor or a zoom/click gesture
        /// that MouseUp settles.
        /// </summary>
        private void WaveGraphControl_MouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                // The focused cursor comes first, so it wins where markers overlap; it matches the
                // cursor drawn on top.
                int[] lineOrder = GetCursorLineOrder();

                // グラフ領域外のカーソル
                if (!graphArea.Contains(e.Location))
                {
                    for (int cnt = 0; cnt < lineOrder.Length; cnt++)
                    {
                        if (refCusror[lineOrder[cnt]].Contains(e.Location))
                        {
                            if (saveGraph != null)
                            {
                                saveGraph.Dispose();
                                saveGraph = null;
                            }

                            // Keeps the pointer inside the graph during the drag. The extra pixel
                            // of width lets it reach graphArea.Right, where a cursor at
                            // AxisXData.Max is drawn. MouseUp clears the clip.
                            Rectangle screen = RectangleToScreen(graphArea);
                            screen.Width++;
                            Cursor.Clip = screen;

                            lButtonDown = true;
                            // Capture keeps MouseMove and MouseUp coming to this control for the
                            // rest of the drag.
                            Capture = true;
                            lButtonDownPos = e.Location;
                            dragCursor = (ViewCursor)lineOrder[cnt];
                            GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                                {"ChangeCursor", dragCursor}
                                }));
                            // The snapshot is taken after the drag state is set.
                            // Control.DrawToBitmap renders the control and its child controls, so
                            // MouseMove can repaint from it without a full Paint.
                            saveGraph = new Bitmap(ClientSize.Width, ClientSize.Height);
                            if (saveGraph != null)
                            {
                                DrawToBitmap(saveGraph, ClientRectangle);
                            }
                            return;
                        }
                    }
                    // グラフ領域外のカーソル以外
                    dragCursor = ViewCursor.CursorNone;
                    refCusror[(int)ViewCursor.CursorN].IsVisible = false;
                    if (refCusror[(int)ViewCursor.CursorN].IsVisible == false)
                    {
                        // Cursor N was just hidden, so every channel's value label is hidden too.
                        foreach (KeyValuePair<Channel, Label> l2l in channel2Label)
                        {
                            l2l.Value.Visible = false;
                        }
                    }
                    GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                        {"VisibleCursor", ViewCursor.CursorN}
                        }));
                    Invalidate(false);
                    return;
                }

                // グラフ領域内クリック

                lButtonDown = true;
                if (saveGraph != null)
                {
                    saveGraph.Dispose();
                    saveGraph = null;
                }
                Capture = true;
                dragCursor = ViewCursor.CursorNone;
                lButtonDownPos = e.Location;
                // Resets the no-rectangle marker, so a press released without a large enough drag
                // becomes a click that places cursor N.
                zoomStart.X = int.MaxValue;

                // マウスカーソルをグラフ領域外に出ないように制御
                Rectangle screenR = RectangleToScreen(graphArea);
                screenR.Width++;
                Cursor.Clip = screenR;

                // グラフ領域内からドラッグされたカーソル検出
                GetCursor(e.Location);
                // lineOrder holds only visible cursors, so hidden ones are never grabbed here even
                // though this loop does not check IsVisible.
                for (int cnt = 0; cnt < lineOrder.Length; cnt++)
                {
                    CursorLine cursor = refCusror[lineOrder[cnt]];

                    // 左右移動するカーソルだけドラッグ可能
                    if (!cursor.IsLine)
                    {
                        continue;
                    }

                    // x軸の判定
                    if (Math.Abs(AxisXData.GetPixelData(cursor.Position) - (e.Location.X - graphArea.Left))
                        <= ZOOM_DIFF_PIXEL)
                    {
                        dragCursor = (ViewCursor)lineOrder[cnt];
                        GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                            {"ChangeCursor", dragCursor}
                            }));
                        break;
                    }
                }

                saveGraph = new Bitmap(ClientSize.Width, ClientSize.Height);
                if (saveGraph != null)
                {
                    DrawToBitmap(saveGraph, ClientRectangle);
                }
            }
        }

        /// <summary>
        /// X comes back as the nearest sample index and Y stays a pixel offset from graphArea.Top.
        /// Example: Left 60, Min 0 and Scale 0.5 turn a mouse X of 161 into offset 101 and then
        /// sample 202.
        /// </summary>
        private Point GetCursor(Point point)
        {
            Point cursor = new Point
            {
                Y = point.Y - graphArea.Top,
                X = point.X - graphArea.Left
            };
            double dataX = AxisXData.GetActualData(cursor.X);
            cursor.X = (int)Math.Round(dataX);
            return cursor;
        }

        /// <summary>
        /// Floors to the sample at or left of the point. The end corner then moves one sample
        /// further, capped at Max, so the rectangle covers every sample it touches. Example: offset
        /// 101 at Scale 0.5 gives 202 for the start and 203 for the end.
        /// </summary>
        private Point GetZoomCursor(Point point, bool bStart)
        {
            Point cursor = new Point
            {
                Y = point.Y - graphArea.Top,
                X = point.X - graphArea.Left
            };
            double dataX = AxisXData.GetActualData(cursor.X);
            cursor.X = (int)Math.Floor(dataX);
            if (bStart == false)
            {
                cursor.X++;
                if (cursor.X >= AxisXData.Max)
                {
                    cursor.X = (int)AxisXData.Max;
                }
            }
            return cursor;
        }

        /// <summary>
        /// Has three modes. While dragging a cursor it draws a translucent 3-px line at the mouse.
        /// While zooming it draws a translucent rectangle. With no button held it shows the VSplit
        /// pointer near a grabbable cursor.
        /// </summary>
        private void WaveGraphControl_MouseMove(object sender, MouseEventArgs e)
        {
            if (Capture && lButtonDown)
            {
                // カーソル移動
                if (dragCursor != ViewCursor.CursorNone)
                {
                    // A clone of the snapshot is drawn on, so the snapshot stays clean for the
                    // next move. The screen update is clipped to graphArea.
                    using (Graphics g = CreateGraphics())
                    using (Bitmap destBmp = (Bitmap)saveGraph.Clone())
                    using (Graphics destG = Graphics.FromImage(destBmp))
                    using (Pen ppp = new Pen(Color.FromArgb(128, ZOOM_RECT_COLOR)))
                    {
                        ppp.Width = 3;

                        destG.DrawImage(saveGraph, 0, 0);
                        destG.DrawLine(ppp, e.Location.X, graphArea.Top, e.Location.X, graphArea.Bottom);

                        g.SetClip(graphArea);
                        g.DrawImage(destBmp, 0, 0);
                        g.ResetClip();
                    }
                }
                else
                {
                    // ズーム
                    if (saveGraph != null)
                    {
                        // The drag must exceed 5 px in both directions to count as a zoom.
                        // Otherwise the clean snapshot is restored and the marker cancels the
                        // rectangle, so a small wobble still counts as a click.
                        const int ZOOM_DIFF = 5;
                        int x_diff = lButtonDownPos.X - e.Location.X;
                        int y_diff = lButtonDownPos.Y - e.Location.Y;
                        if (Math.Abs(x_diff) > ZOOM_DIFF && Math.Abs(y_diff) > ZOOM_DIFF)
                        {
                            Point upperLeft = lButtonDownPos;
                            Point lowerRight = e.Location;
                            // Sorts the corners so the first is upper-left whatever the drag
                            // direction.
                            if (upperLeft.X > lowerRight.X)
                            {
                                int x = upperLeft.X;
                                upperLeft.X = lowerRight.X;
                                lowerRight.X = x;
                            }
                            if (upperLeft.Y > lowerRight.Y)
                            {
                                int y = upperLeft.Y;
                                upperLeft.Y = lowerRight.Y;
                                lowerRight.Y = y;
                            }

                            upperLeft = GetZoomCursor(upperLeft, true);
                            lowerRight = GetZoomCursor(lowerRight, false);
                            // Forces the zoom to be at least one sample wide. If the start is
                            // already at Max, the start moves back one; for example, 999..999
                            // becomes 998..999. Otherwise the end moves forward one.
                            if (upperLeft.X == AxisXData.Max)
                            {
                                if (upperLeft.X == lowerRight.X)
                                {
                                    upperLeft.X--;
                                }
                            }
                            else if (upperLeft.X == lowerRight.X)
                            {
                                lowerRight.X++;
                            }

                            // Saved in sample and graph-relative form for MouseUp before the
                            // copies are turned back into client pixels.
                            zoomStart = upperLeft;
                            zoomEnd = lowerRight;

                            // The rectangle is drawn from the snapped sample positions, not the
                            // raw mouse, so it shows exactly the samples the zoom will keep.
                            upperLeft.X = AxisXData.GetPixelData(upperLeft.X) + graphArea.Left;
                            upperLeft.Y += graphArea.Top;
                            lowerRight.X = AxisXData.GetPixelData(lowerRight.X) + graphArea.Left;
                            lowerRight.Y += graphArea.Top;

                            Rectangle rect = new Rectangle(upperLeft.X, upperLeft.Y, lowerRight.X - upperLeft.X + 1, lowerRight.Y - upperLeft.Y + 1);

                            using (Graphics g = CreateGraphics())
                            using (Bitmap destBmp = (Bitmap)saveGraph.Clone())
                            using (Graphics destG = Graphics.FromImage(destBmp))
                            using (SolidBrush brush = new SolidBrush(Color.FromArgb(128, ZOOM_RECT_COLOR)))
                            {
                                destG.DrawImage(saveGraph, 0, 0);
                                destG.FillRectangle(brush, rect);

                                g.SetClip(graphArea);
                                g.DrawImage(destBmp, 0, 0);
                                g.ResetClip();
                            }
                        }
                        else
                        {
                            using (Graphics g = CreateGraphics())
                            {
                                g.DrawImage(saveGraph, 0, 0);
                            }
                            zoomStart.X = int.MaxValue;
                        }
                    }
                }
            }
            else
            {
                // The pointer shape is reset on every move, so VSplit shows only while the mouse
                // is near a cursor.
                Cursor = Cursors.Default;

                int[] lineOrder = GetCursorLineOrder();
                // マウスカーソルがグラフ領域にあるとき
                if (graphArea.Contains(e.Location))
                {
                    GetCursor(e.Location);
                    for (int cnt = 0; cnt < lineOrder.Length; cnt++)
                    {
                        CursorLine cursor = refCusror[lineOrder[cnt]];

                        // カーソルが表示されているか
                        if (!cursor.IsVisible)
                        {
                            continue;
                        }

                        // 左右移動するカーソルだけドラッグ可能
                        if (!cursor.IsLine)
                        {
                            continue;
                        }

                        // 横軸で近傍の判定
                        if (Math.Abs(AxisXData.GetPixelData(cursor.Position) - (e.Location.X - graphArea.Left))
                            <= ZOOM_DIFF_PIXEL)
                        {
                            Cursor = Cursors.VSplit;
                            break;
                        }
                    }
                    return;
                }

                // マウスカーソルがグラフ領域外で近傍にあるカーソル判定
                for (int cnt = 0; cnt < lineOrder.Length; cnt++)
                {
                    if (refCusror[lineOrder[cnt]].Contains(e.Location))
                    {
                        Cursor = Cursors.VSplit;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Ends any gesture: the snapshot is disposed, capture and the clip are released, and then
        /// one of three results applies. A dragged cursor is dropped, a valid rectangle zooms, and
        /// anything else is a click that moves cursor N.
        /// </summary>
        private void WaveGraphControl_MouseUp(object sender, MouseEventArgs e)
        {
            if (lButtonDown && Capture)
            {
                if (saveGraph != null)
                {
                    saveGraph.Dispose();
                    saveGraph = null;
                }
                lButtonDown = false;
                Capture = false;
                Cursor.Clip = Rectangle.Empty;

                // dragCursor is copied before it is reset, because the DegreePos event fires after
                // the reset. The event value here is an int, while MoveFocusCursor sends a
                // ViewCursor.
                if (dragCursor != ViewCursor.CursorNone)
                {
                    int dragCursor2 = (int)dragCursor;
                    refCusror[(int)dragCursor].Position = GetCursor(e.Location).X;

                    dragCursor = ViewCursor.CursorNone;
                    Invalidate(false);

                    GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                        {"DegreePos", dragCursor2}
                        }));
                }
                else if (zoomStart.X != int.MaxValue)
                {
                    // X always zooms to the rectangle, even when the Y zoom below is refused.
                    double xRangeMin = Math.Min(zoomStart.X, zoomEnd.X);
                    double xRangeMax = Math.Max(zoomStart.X, zoomEnd.X);

                    AxisXData.Min = xRangeMin;
                    AxisXData.Max = xRangeMax;

                    // 指示値の変化が大きくならないようにする
                    Dictionary<string, double[]> zoom_range = new Dictionary<string, double[]>();
                    foreach (KeyValuePair<string, AxisY> range in AxisYData)
                    {
                        AxisY y_axis_data = range.Value;
                        double yRangeMin;
                        double yRangeMax;
                        {
                            // Each axis turns the same pixel band into its own value range.
                            // Example: an axis of -1..1 and height 200 map Y 50 and 150 to 0.5 and
                            // -0.5.
                            double first = y_axis_data.GetActualData(zoomStart.Y);
                            double second = y_axis_data.GetActualData(zoomEnd.Y);
                            yRangeMin = Math.Min(first, second);
                            yRangeMax = Math.Max(first, second);
                        }

                        // 指定された範囲がズームできるかを判定する
                        if (!IsZoomRange(y_axis_data, yRangeMin, yRangeMax))
                        {
                            // ズームできない場合は、ズーム処理を中止する
                            zoom_range.Clear();
                            break;
                        }

                        zoom_range[range.Key] = new[] { yRangeMin, yRangeMax };
                    }

                    // ズームできない場合は、ズーム処理を中止する
                    if (zoom_range.Count != 0)
                    {
                        foreach (KeyValuePair<string, AxisY> axis in AxisYData)
                        {
                            AxisY y_axis_data = axis.Value;
                            double[] range = zoom_range[axis.Key];
                            y_axis_data.Min = range[0];
                            y_axis_data.Max = range[1];
                        }
                    }

                    // Same scroll bar setup as BtnZoomA_B_Click. zoomStart.X is the left sample
                    // after the corner sort, so it equals AxisXData.Min in the check below.
                    if (hScrollBar.Visible == false)
                    {
                        hScrollBar.Visible = true;
                        SetGraphArea();
                    }
                    hScrollBar.Minimum = 0;
                    hScrollBar.LargeChange = (int)AxisXData.Range + 1;
                    hScrollBar.Maximum = PlotCount - 1;

                    if (hScrollBar.Value == zoomStart.X)
                    {
                        Invalidate(false);
                    }
                    else
                    {
                        hScrollBar.Value = (int)AxisXData.Min;
                    }
                }
                else
                {
                    // A plain click shows cursor N at the nearest sample. ChangeCursor is raised
                    // before VisibleCursor.
                    refCusror[(int)ViewCursor.CursorN].IsVisible = true;
                    refCusror[(int)ViewCursor.CursorN].Position = GetCursor(e.Location).X;
                    Invalidate(false);

                    GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                        {"ChangeCursor", ViewCursor.CursorN}
                        }));
                    GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                        {"VisibleCursor", ViewCursor.CursorN}
                        }));
                }
            }
        }
        #endregion

        #region プロット
        /// <summary>
        /// The margins stay the same but the graph rectangle follows the new size.
        /// </summary>
        private void WaveGraphControl_Resize(object sender, EventArgs e)
        {
            SetGraphArea();
            Invalidate(false);
        }

        /// <summary>
        /// Order matters: fill, border, axis scaling before any pixel conversion, then axes,
        /// series, reference lines and cursors, so cursors land on top. The left axis draws only
        /// when its IsVisible is true, while the right axis draws whenever it exists.
        /// </summary>
        private void WaveGraphControl_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            Graphics g = e.Graphics;

            using (SolidBrush brush = new SolidBrush(GraphBackColor))
            {
                g.FillRectangle(brush, graphArea);
            }

            if (GraphBorderWidth != 0)
            {
                using (Pen brorderPen = new Pen(GraphBorderColor))
                {
                    Rectangle rect = graphArea;
                    // Inflate(1, 1) grows each side by one pixel, so a width of 3 draws three
                    // nested outlines outward from graphArea.
                    for (int cnt = 0; cnt < GraphBorderWidth; cnt++)
                    {
                        g.DrawRectangle(brorderPen, rect);
                        rect.Inflate(1, 1);
                    }
                }
            }

            // プロットエリアのスケーリング
            foreach (KeyValuePair<string, AxisY> axis in AxisYData)
            {
                // Scales must match the current graphArea before any GetPixelData call.
                axis.Value.SetScale(graphArea.Height);
            }

            AxisXData.SetScale(graphArea.Width);

            // 左Y軸
            if (AxisYData.ContainsKey("left") && (AxisYData["left"].IsVisible == true))
            {
                DrawYAxisLeft(g, AxisYData["left"]);
            }

            // 右Y軸
            if (AxisYData.ContainsKey("right"))
            {
                DrawYAxisRight(g, AxisYData["right"]);
            }

            // X軸
            if (IsGaugeOff == false)
            {
                DrawXAxis(g);
            }

            // グラフ
            DrawGraph(g);

            // 基準線
            DrawReferenceLine(g);

            // カーソル
            DrawCursorLine(g);
        }

        /// <summary>
        /// Picks the label step from 1, 2, 5 times a power of ten, using the smallest one for which
        /// the label width times the number of steps is narrower than the graph. Example: 24-px
        /// labels, Range 999 and width 500 try 1, 2, 5, 10 and 20 and accept 50, since 24 × 19.98
        /// gives 479 &lt; 500.
        /// </summary>
        private void DrawXAxis(Graphics g)
        {
            StringFormat sf = new StringFormat();
            SizeF textSize;
            string text;
            // Labels go below the border, and below the scroll bar when it shows.
            int yPos = graphArea.Bottom + 5 + GraphBorderWidth;
            if (hScrollBar.Visible == true)
            {
                yPos += hScrollBar.Height + 1;
            }

            sf.Alignment = StringAlignment.Far;
            using (SolidBrush brush = new SolidBrush(GaugeXColor))
            using (Pen pen = new Pen(GaugeXColor))
            {
                int stepRange = 0;
                // After all three multipliers fail, they scale up by ten and the search restarts
                // at 1.
                int[] devider = { 1, 2, 5 };
                // PlotCount's digit count is used as the widest label the axis can show.
                textSize = g.MeasureString(PlotCount.ToString(CultureInfo.InvariantCulture), scaleFont, 1000, sf);
                while (true)
                {
                    if ((int)(textSize.Width * (AxisXData.Range / devider[stepRange])) < graphArea.Width)
                    {
                        stepRange = devider[stepRange];
                        break;
                    }

                    stepRange++;
                    if (stepRange >= devider.Length)
                    {
                        for (int cnt = 0; cnt < devider.Length; cnt++)
                        {
                            devider[cnt] *= 10;
                        }
                        stepRange = 0;
                    }
                }
                // Labels are 1-based: sample cnt shows cnt + 1. The first sample and samples whose
                // label is a multiple of the step get ticks, so a step of 50 gives 1, 50, 100 and
                // so on.
                for (int cnt = (int)AxisXData.Min; cnt <= (int)AxisXData.Max; cnt++)
                {
                    int xPos = AxisXData.GetPixelData(cnt) + graphArea.Left;
                    if (cnt == 0 || ((cnt + 1) % stepRange) == 0)
                    {
                        g.DrawLine(pen, xPos, yPos, xPos, yPos - 5);
                        text = (cnt + 1).ToString(CultureInfo.InvariantCulture);
                        textSize = g.MeasureString(text, scaleFont, 1000, sf);
                        g.DrawString(text, scaleFont, brush, xPos - (textSize.Width / 2), yPos + 2);
                    }
                }

                // The unit is drawn to the right of the last X label, at the graph's bottom-right
                // corner.
                if (string.IsNullOrEmpty(UnitX) == false)
                {
                    Point pos = new Point(graphArea.Right + 2, graphArea.Bottom + 2);
                    g.DrawString(UnitX, scaleFont, brush, pos);
                }
            }
        }

        /// <summary>
        /// The tick step comes from AxisGridInfo for Min..Max, or from GaugeStep when that is not
        /// zero. Ticks are zero (when in view), then multiples of the step up to Max and down to
        /// Min. Each gets a 5-px mark with its label right-aligned to the left and centred on it.
        /// Their Y positions are collected in memori for grid lines.
        /// </summary>
        private void DrawYAxisLeft(Graphics g, AxisY axis)
        {
            StringFormat sf = new StringFormat();
            SizeF textSize;

            int yPos;
            int xPos;
            int textShiftPos;   // 0点の文字位置補正値

            xPos = graphArea.Left - GraphBorderWidth;
            AxisGridInfo clsAxisGridInfo = new AxisGridInfo();
            clsAxisGridInfo.m_GridInfo.fLowerVal = (float)axis.Min;
            clsAxisGridInfo.m_GridInfo.fUpperVal = (float)axis.Max;
            clsAxisGridInfo.m_bIsUserRange = true;
            clsAxisGridInfo.GetGridNumGridVal(0);
            double stepRange = clsAxisGridInfo.m_GridInfo.dGridVal;

            using (Pen pen = new Pen(LeftGaugeColor))
            using (SolidBrush brush = new SolidBrush(LeftGaugeColor))
            {
                // メモリ線位置格納
                List<int> memori = new List<int>();

                // ゼロ点が含まれていたら割り込む
                if (axis.Min <= 0 && axis.Max >= 0)
                {
                    yPos = axis.GetPixelData(0) + graphArea.Top;
                    // Zero is left out when it would fall below the graph's bottom edge.
                    if (yPos <= graphArea.Bottom)
                    {
                        g.DrawLine(pen, xPos, yPos, xPos - 5, yPos);
                        textSize = g.MeasureString(axis.GetValueText(0), scaleFont, 1000, sf);

                        // 文字のY位置補正
                        textShiftPos = yPos - (int)(textSize.Height / 2.0f);
                        g.DrawString(axis.GetValueText(0), scaleFont, brush, xPos - 5 - textSize.Width, textShiftPos);
                        memori.Add(yPos);
                    }
                }

                if (axis.GaugeStep != 0)
                {
                    stepRange = axis.GaugeStep;
                }

                // Ticks are multiples of the step counted from zero, not from Min. Example:
                // 0.3..2.2 with step 0.5 gives 0.5, 1.0, 1.5 and 2.0, and no zero tick.
                for (double cnt = stepRange; cnt <= axis.Max; cnt += stepRange)
                {
                    // Skips multiples below Min when the whole window is above zero.
                    if (cnt >= axis.Min && cnt <= axis.Max)
                    {
                        yPos = axis.GetPixelData(cnt) + graphArea.Top;
                        g.DrawLine(pen, xPos, yPos, xPos - 5, yPos);
                        textSize = g.MeasureString(axis.GetValueText(cnt), scaleFont, 1000, sf);

                        // 文字のY位置補正
                        textShiftPos = yPos - (int)(textSize.Height / 2.0f);
                        g.DrawString(axis.GetValueText(cnt), scaleFont, brush, xPos - 5 - textSize.Width, textShiftPos);
                        memori.Add(yPos);
                    }
                }

                for (double cnt = -stepRange; cnt >= axis.Min; cnt -= stepRange)
                {
                    if (cnt >= axis.Min && cnt <= axis.Max)
                    {
                        yPos = axis.GetPixelData(cnt) + graphArea.Top;
                        g.DrawLine(pen, xPos, yPos, xPos - 5, yPos);
                        textSize = g.MeasureString(axis.GetValueText(cnt), scaleFont, 1000, sf);

                        // 文字のY位置補正
                        textShiftPos = yPos - (int)(textSize.Height / 2.0f);
                        g.DrawString(axis.GetValueText(cnt), scaleFont, brush, xPos - 5 - textSize.Width, textShiftPos);
                        memori.Add(yPos);
                    }
                }

                // Grid lines reuse the tick positions. Only the first GridLine keyed "left" is
                // drawn.
                foreach (GridLine grid in Grids)
                {
                    if (grid.KeyYAxis == "left")
                    {
                        using (Pen gridPen = new Pen(grid.LineColor))
                        {
                            gridPen.DashStyle = (DashStyle)grid.Drawtype;
                            foreach (int pos in memori)
                            {
                                g.DrawLine(gridPen, graphArea.Left, pos, graphArea.Right, pos);
                            }
                        }
                        break;
                    }
                }
            }

            // 一番左に単位を付ける
            if (string.IsNullOrEmpty(UnitYLeft) == false)
            {
                using (SolidBrush brush = new SolidBrush(LeftGaugeColor))
                {
                    RectangleF rect = new Rectangle();
                    string unit = UnitYLeft;
                    AxisY yAxis = GetAxisYData("left");
                    if (yAxis != null && string.IsNullOrEmpty(yAxis.Unit) == false)
                    {
                        unit += "[" + yAxis.SubUnit + yAxis.Unit + "]";
                    }

                    // Centred in a rect as long as the graph is tall, so after rotation the title
                    // sits centred along the axis.
                    sf.Alignment = StringAlignment.Center;
                    sf.LineAlignment = StringAlignment.Center;

                    // 0°回転時の値で横縦を設定する
                    rect.X = 0;
                    rect.Y = 0;
                    rect.Width = graphArea.Height;
                    // The height is raised by 20% to leave space around the text.
                    rect.Height = g.MeasureString(unit, scaleFont, 1000, sf).Height * 1.2f;

                    // The origin moves to the graph's bottom, left of the tick labels. Rotating by
                    // -90 degrees makes the rect's width run upward along the axis. ResetTransform
                    // then restores the normal mapping for later drawing.
                    g.TranslateTransform(graphArea.X - scaleTextWidth - scaleTextHeight, graphArea.Bottom);
                    g.RotateTransform(-90);
                    g.DrawString(unit, scaleFont, brush, rect, sf);
                    g.ResetTransform();
                }
            }
        }

        /// <summary>
        /// Mirrors DrawYAxisLeft: marks point right, labels start 5 px right of the border, and the
        /// title sits scaleTextWidth past graphArea.Right with its height not enlarged.
        /// </summary>
        private void DrawYAxisRight(Graphics g, AxisY axis)
        {
            StringFormat sf = new StringFormat();
            SizeF textSize;

            int yPos;
            int xPos;
            int textShiftPos;   // 0点の文字位置補正値

            xPos = graphArea.Right + GraphBorderWidth;
            AxisGridInfo clsAxisGridInfo = new AxisGridInfo();
            clsAxisGridInfo.m_GridInfo.fLowerVal = (float)axis.Min;
            clsAxisGridInfo.m_GridInfo.fUpperVal = (float)axis.Max;
            clsAxisGridInfo.m_bIsUserRange = true;
            clsAxisGridInfo.GetGridNumGridVal(0);
            double stepRange = clsAxisGridInfo.m_GridInfo.dGridVal;

            using (Pen pen = new Pen(RightGaugeColor))
            using (SolidBrush brush = new SolidBrush(RightGaugeColor))
            {
                // メモリ線位置格納
                List<int> memori = new List<int>();

                // ゼロ点が含まれていたら割り込む
                if (axis.Min <= 0 && axis.Max >= 0)
                {
                    yPos = axis.GetPixelData(0) + graphArea.Top;
                    if (yPos <= graphArea.Bottom)
                    {
                        g.DrawLine(pen, xPos, yPos, xPos + 5, yPos);
                        textSize = g.MeasureString(axis.GetValueText(0), scaleFont, 1000, sf);

                        // 文字のY位置補正
                        textShiftPos = yPos - (int)(textSize.Height / 2.0f);
                        g.DrawString(axis.GetValueText(0), scaleFont, brush, xPos + 5, textShiftPos);
                        memori.Add(yPos);
                    }
                }

                if (axis.GaugeStep != 0)
                {
                    stepRange = axis.GaugeStep;
                }

                for (double cnt = stepRange; cnt <= axis.Max; cnt += stepRange)
                {
                    if (cnt >= axis.Min && cnt <= axis.Max)
                    {
                        yPos = axis.GetPixelData(cnt) + graphArea.Top;
                        g.DrawLine(pen, xPos, yPos, xPos + 5, yPos);
                        textSize = g.MeasureString(axis.GetValueText(cnt), scaleFont, 1000, sf);

                        // 文字のY位置補正
                        textShiftPos = yPos - (int)(textSize.Height / 2.0f);
                        g.DrawString(axis.GetValueText(cnt), scaleFont, brush, xPos + 5, textShiftPos);
                        memori.Add(yPos);
                    }
                }

                for (double cnt = -stepRange; cnt >= axis.Min; cnt -= stepRange)
                {
                    if (cnt >= axis.Min && cnt <= axis.Max)
                    {
                        yPos = axis.GetPixelData(cnt) + graphArea.Top;
                        g.DrawLine(pen, xPos, yPos, xPos + 5, yPos);
                        textSize = g.MeasureString(axis.GetValueText(cnt), scaleFont, 1000, sf);

                        // 文字のY位置補正
                        textShiftPos = yPos - (int)(textSize.Height / 2.0f);
                        g.DrawString(axis.GetValueText(cnt), scaleFont, brush, xPos + 5, textShiftPos);
                        memori.Add(yPos);
                    }
                }

                // Only the first GridLine keyed "right" is drawn, across the full graph width like
                // the left grid.
                foreach (GridLine grid in Grids)
                {
                    if (grid.KeyYAxis == "right")
                    {
                        using (Pen gridPen = new Pen(grid.LineColor))
                        {
                            gridPen.DashStyle = (DashStyle)grid.Drawtype;
                            foreach (int pos in memori)
                            {
                                g.DrawLine(gridPen, graphArea.Left, pos, graphArea.Right, pos);
                            }
                        }
                        break;
                    }
                }
            }

            // 一番右に単位を付ける
            if (string.IsNullOrEmpty(UnitYRight) == false)
            {
                using (SolidBrush brush = new SolidBrush(RightGaugeColor))
                {
                    RectangleF rect = new Rectangle();
                    string unit = UnitYRight;
                    AxisY yAxis = GetAxisYData("right");
                    if (yAxis != null && string.IsNullOrEmpty(yAxis.Unit) == false)
                    {
                        unit += "[" + yAxis.SubUnit + yAxis.Unit + "]";
                    }

                    sf.Alignment = StringAlignment.Center;
                    sf.LineAlignment = StringAlignment.Center;

                    // 0°回転時の値で横縦を設定する
                    rect.X = 0;
                    rect.Y = 0;
                    rect.Width = graphArea.Height;
                    rect.Height = g.MeasureString(unit, scaleFont, 1000, sf).Height;

                    g.TranslateTransform(graphArea.Right + scaleTextWidth, graphArea.Bottom);
                    g.RotateTransform(-90);
                    g.DrawString(unit, scaleFont, brush, rect, sf);
                    g.ResetTransform();
                }
            }
        }

        /// <summary>
        /// Draws each visible series as a polyline clipped to graphArea. Samples left of the window
        /// are skipped, but the last of them is kept, and the first sample past the right edge is
        /// added before the loop stops. The line therefore runs to both edges instead of stopping
        /// at the first and last visible samples.
        /// </summary>
        private void DrawGraph(Graphics g)
        {
            if (AxisYData.Count <= 0)
            {
                return;
            }

            foreach (KeyValuePair<string, AxisY> axis in AxisYData)
            {
                axis.Value.SetScale(graphArea.Height);
            }

            g.SetClip(graphArea);

            List<Point> plots = new List<Point>();
            foreach (Series series in SeriesData)
            {
                // Runs before the visibility check, so hidden series still get their label hidden.
                SetCursorValue(series);

                if (!series.IsVisible || series.Points.Count <= 0)
                {
                    continue;
                }

                AxisY yAxis = GetAxisYData(series.KeyYAxis);
                if (yAxis == null)
                {
                    continue;
                }

                plots.Clear();
                Point? beforPos = null;
                Point xy = new Point();
                for (int cnt = 0; cnt < series.Points.Count; cnt++)
                {
                    xy.X = AxisXData.GetPixelData(cnt) + graphArea.Left;
                    xy.Y = yAxis.GetPixelData(series.Points[cnt]) + graphArea.Top;
                    // GetPixelData(Max) + Left equals Right, so the last visible sample is not
                    // treated as past the edge.
                    if (xy.X > graphArea.Right)
                    {
                        AddPoints(plots, xy);
                        break;
                    }

                    if (xy.X < graphArea.Left)
                    {
                        beforPos = new Point(xy.X, xy.Y);
                        continue;
                    }

                    if (beforPos != null)
                    {
                        plots.Add((Point)beforPos);
                        beforPos = null;
                    }
                    // AddPoints drops a point equal to the one before it, which shortens the
                    // polyline when many samples share one pixel.
                    AddPoints(plots, xy);
                }

                // DrawLines needs at least two points; a single point gets only a mark.
                if (plots.Count > 1)
                {
                    using (Pen pen = new Pen(series.LineColor))
                    {
                        pen.DashStyle = (DashStyle)series.Drawtype;
                        pen.Width = series.LineWidth;
                        g.DrawLines(pen, plots.ToArray<Point>());
                    }
                }
                if (series.Drawmark != 0)
                {
                    using (Brush brush = new SolidBrush(series.MarkColor))
                    {
                        // Marks go on every plotted point, including the edge points outside the
                        // window, which the clip cuts off.
                        foreach (Point plot in plots)
                        {
                            DrawingAssist.DrawMark(g, series.Drawmark, brush, null, series.MarkSize, plot);
                        }
                    }
                }
            }

            g.ResetClip();
        }

        /// <summary>
        /// Compares only with the last point added, so repeats that are not next to each other
        /// stay.
        /// </summary>
        private void AddPoints(List<Point> plots, Point xy)
        {
            // リストの末尾と重複していなければ追加する
            if (plots.Count != 0)
            {
                if (plots[plots.Count - 1].Equals(xy))
                {
                    return;
                }
            }
            plots.Add(xy);
        }

        /// <summary>
        /// Walks lineOrder backwards, so the focused cursor, which is first in that order, is drawn
        /// last and on top. Triangle is cleared first, so hidden cursors, those at -1 and those
        /// outside the X window cannot be hit.
        /// </summary>
        private void DrawCursorLine(Graphics g)
        {
            int[] lineOrder = GetCursorLineOrder();

            for (int cnt = lineOrder.Length - 1; cnt >= 0; cnt--)
            {
                CursorLine cursor = refCusror[lineOrder[cnt]];
                cursor.Triangle = null;

                if (!cursor.IsVisible)
                {
                    continue;
                }

                // カーソルを表示する位置を算出する
                int cursorpos = cursor.Position;
                if (cursorpos == -1)
                {
                    continue;
                }

                // その位置が表示範囲外の場合は、表示しない
                if (cursorpos < AxisXData.Min || cursorpos > AxisXData.Max)
                {
                    continue;
                }

                int xPos = AxisXData.GetPixelData(cursorpos) + graphArea.Left; // カーソルX座標
                // The marker rises 14 px into the top margin, which GetTopSpace keeps at 20 px
                // plus the border.
                cursor.CenterPos = new Point(xPos, graphArea.Top - 1);  // カーソルの先端座標

                DrawTriangle(g, cursor.CenterPos, cursor.Color, (ViewCursor)lineOrder[cnt], out cursor.Triangle);
                if (cursor.IsLine)
                {
                    using (Pen pen = new Pen(cursor.Color, cursor.Width * 2 - 1))
                    {
                        g.DrawLine(pen, xPos, graphArea.Top, xPos, graphArea.Bottom);
                    }
                    // The black lines are drawn at ± Width to edge the coloured line, and the
                    // triangle is outlined as well.
                    if (IsSelectCursor && lineOrder[cnt] == (int)IsFocusCursor)
                    {
                        // 選択中の線の両側を黒線で縁取り
                        g.DrawLine(Pens.Black, xPos - cursor.Width, graphArea.Top, xPos - cursor.Width, graphArea.Bottom);
                        g.DrawLine(Pens.Black, xPos + cursor.Width, graphArea.Top, xPos + cursor.Width, graphArea.Bottom);
                        g.DrawPolygon(Pens.Black, cursor.Triangle);
                    }
                }
                else
                {
                    if (IsSelectCursor && lineOrder[cnt] == (int)IsFocusCursor)
                    {
                        g.DrawPolygon(Pens.Black, cursor.Triangle); // 選択中のカーソルだけ縁取り
                    }
                }
            }
        }
        //カーソルの描画順を取得
        private int[] GetCursorLineOrder()
        {
            // Gives the focused visible cursor first, then the other visible slots in index order;
            // the CursorNone slot appears only if it was made visible. Example: focus on B with A
            // and N shown gives [2, 1, 3].
            List<int> lineOrder = new List<int>();
            int focusCursor = (int)IsFocusCursor;
            // フォーカスのあるカーソルをリストの先頭にする
            if ((focusCursor != (int)ViewCursor.CursorNone) && refCusror[focusCursor].IsVisible)
            {
                lineOrder.Add(focusCursor);
            }
            for (int cnt = 0; cnt < refCusror.Length; cnt++)
            {
                if (cnt == focusCursor || !refCusror[cnt].IsVisible)
                {
                    continue;
                }
                lineOrder.Add(cnt);
            }

            return lineOrder.ToArray();
        }

        private void DrawReferenceLine(Graphics g)
        {
            for (int cnt = 0; cnt < RefLines.Count; cnt++)
            {
                // The key must exist in AxisYData, and the axis must already be scaled for this
                // paint.
                int yPos = AxisYData[RefLines[cnt].KeyYAxis].GetPixelData(RefLines[cnt].Value) + graphArea.Top;
                if (yPos >= graphArea.Top && yPos <= graphArea.Bottom)
                {
                    using (Pen pen = new Pen(RefLines[cnt].LineColor))
                    {
                        pen.DashStyle = (DashStyle)RefLines[cnt].Drawtype;
                        g.DrawLine(pen, graphArea.Left, yPos, graphArea.Right, yPos);
                    }
                }
            }
        }

        /// <summary>
        /// Measures sample strings in scaleFont to size the margins, then places graphArea and the
        /// scroll bar. Example: text width 60, height 12, legend 70, border 1, a 547×323 control,
        /// gauge on and no bar give left 130, right 142, top 21 and bottom 20, so the area is
        /// 275×282 at (130, 21).
        /// </summary>
        private void SetGraphArea()
        {
            using (Graphics g = CreateGraphics())
            {
                StringFormat sf = new StringFormat();
                SizeF textSize = g.MeasureString("-9999.9999", scaleFont, 1000, sf);
                scaleTextHeight = (int)Math.Round(textSize.Height);
                scaleTextWidth = (int)Math.Round(textSize.Width);
                textSize = g.MeasureString("-9999.999kV", scaleFont, 1000, sf);
                legendWidth = (int)Math.Round(textSize.Width);
            }
            graphArea.X = GetLeftSpace();
            graphArea.Y = GetTopSpace();
            graphArea.Width = ClientSize.Width - GetLeftSpace() - GetRightSpace();
            // Height is computed from Height, while Width comes from ClientSize.Width.
            graphArea.Height = Height - GetTopSpace() - GetBottomSpace();

            hScrollBar.Left = graphArea.X;
            // The scroll bar sits one pixel below the bottom border.
            hScrollBar.Top = graphArea.Y + graphArea.Height + GraphBorderWidth + 1;
            hScrollBar.Width = graphArea.Width;
        }

        /// <summary>
        /// Hides the scroll bar, applies scaleFont to the value-label panels and lays out again. It
        /// does not touch the axes, so the caller resets AxisXData and AxisYData.
        /// </summary>
        public void ResetPlot()
        {
            if (hScrollBar.Visible == true)
            {
                hScrollBar.Visible = false;
            }
            flowLayoutV.Font = this.scaleFont;
            flowLayoutA.Font = this.scaleFont;
            SetGraphArea();
            this.Invalidate(false);
        }

        public void ResetArea()
        {
            flowLayoutV.Font = this.scaleFont;
            flowLayoutA.Font = this.scaleFont;
            SetGraphArea();
            this.Invalidate(false);
        }

        /// <summary>
        /// Call after changing AxisXData. A window covering all PlotCount samples hides the bar;
        /// for example, Min 0 and Max 999 with PlotCount 1000 count as full. Any narrower window
        /// sets up the bar and moves it to Min.
        /// </summary>
        public void ZoomHorizontal()
        {
            if (PlotCount == (int)(AxisXData.Range + 1))
            {
                hScrollBar.Visible = false;
                hScrollBar.Value = 0;
            }
            else
            {
                hScrollBar.Visible = true;
                hScrollBar.LargeChange = (int)AxisXData.Range + 1;
                hScrollBar.Maximum = PlotCount - 1;
                hScrollBar.Value = (int)AxisXData.Min;
            }
            SetGraphArea();
            Invalidate(false);
        }

        private int GetLeftSpace()
        {
            // The left margin holds tick labels plus room for the rotated title.
            return legendWidth + scaleTextWidth;
        }

        private int GetRightSpace()
        {
            // The right margin also includes the text height, because the rotated right title sits
            // past the tick labels.
            return legendWidth + scaleTextWidth + scaleTextHeight;
        }

        private int GetTopSpace()
        {
            // Leaves room for the 14-px cursor triangles above the graph.
            return 20 + GraphBorderWidth;
        }

        private int GetBottomSpace()
        {
            // Example: text height 12 gives (int)14.4 + 5 = 19, plus the border, so 20 with border
            // 1; with the gauge off it is 5 plus the border. The bar height is added when the bar
            // shows.
            int yPos = (int)(scaleTextHeight * 1.2) + 5;
            if (IsGaugeOff == true)
            {
                yPos = 5;
            }
            if (hScrollBar.Visible == true)
            {
                yPos += hScrollBar.Height;
            }
            yPos += GraphBorderWidth;
            return yPos;
        }

        /// <summary>
        /// カーソル移動
        /// </summary>
        /// <param name="arrow"></param>
        public void MoveFocusCursor(int arrow)
        {
            // Moves the focused cursor one sample: left for a negative arrow, right otherwise. It
            // stops at DataMin/DataMax and scrolls the window by one sample when the cursor leaves
            // it. DegreePos is raised with a ViewCursor value.
            if (IsFocusCursor == ViewCursor.CursorNone)
            {
                return;
            }

            int cursorPos = (int)IsFocusCursor;
            if (arrow < 0)
            {
                if (refCusror[cursorPos].Position - 1 < AxisXData.DataMin)
                {
                    return;
                }
                refCusror[cursorPos].Position--;
                // The scroll bar shifts the window so that the cursor is on screen again.
                if (refCusror[cursorPos].Position < AxisXData.Min)
                {
                    // スクロールバーがあればオフセットを１波形ずらす
                    hScrollBar.Value--;
                }
            }
            else
            {
                if (refCusror[cursorPos].Position + 1 > AxisXData.DataMax)
                {
                    return;
                }
                refCusror[cursorPos].Position++;
                if (refCusror[cursorPos].Position > AxisXData.Max)
                {
                    // スクロールバーがあればオフセットを１波形ずらす
                    hScrollBar.Value++;
                }
            }
            this.Invalidate();
            // グラフ表示をカーソル位置にあわせて変える
            GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                {"DegreePos", IsFocusCursor}
                }));
        }

        /// <summary>
        /// Reads the keys "Channel", "ViewCursorMoveType", "MoveCursor" and "Move" by unboxing
        /// them; a missing key or a wrong type throws. NONE moves by Move samples within 0..count-1
        /// of SeriesData[0]. Every other type searches the series for the given channel.
        /// </summary>
        public void MoveCursor(Dictionary<string, object> args)
        {
            Channel channel = (Channel)args["Channel"];
            ViewCursorMoveType viewCursorMoveType = (ViewCursorMoveType)args["ViewCursorMoveType"];
            ViewCursor moveCursor = (ViewCursor)args["MoveCursor"];
            int move = (int)args["Move"];
            int pointCount = SeriesData[0].Points.Count;

            if (!refCusror[(int)moveCursor].IsVisible)
            {
                return;
            }

            if (viewCursorMoveType == ViewCursorMoveType.NONE)
            {
                CursorLine viewCursor = refCusror[(int)moveCursor];
                int pos = viewCursor.Position + move;
                if (pos < 0 || pos >= pointCount)
                {
                    return;
                }

                viewCursor.Position = pos;

                // Scrolls so the cursor lands at the left edge when it is before the window, or at
                // the right edge when it is after. Example: Range 80 and a cursor at 300 give
                // Value 220, so the window is 220..300.
                if (viewCursor.Position < AxisXData.Min)
                {
                    hScrollBar.Value = viewCursor.Position;
                }
                else if (viewCursor.Position > AxisXData.Max)
                {
                    pos = Math.Max(0, (viewCursor.Position - (int)AxisXData.Range));
                    hScrollBar.Value = pos;
                }
                else
                {
                    this.Invalidate(false);
                }
            }
            else
            {
                // Repaints only if the search moved the cursor; a channel with no series does
                // nothing.
                Series series = SeriesData.Find(x => x.Channel == channel);
                if (series != null && MoveCursorSub(viewCursorMoveType, moveCursor, series, move))
                {
                    this.Invalidate(false);
                }
            }
        }

        /// <summary>
        /// Searches from the cursor, not including its current sample, forward when move &gt; 0 and
        /// backward otherwise, so a Move of 0 counts as backward. Forward scans of peaks and
        /// crossings stop one sample early and backward scans stop at 1, so every neighbour index
        /// stays valid. Returns whether a match was found.
        /// </summary>
        private bool MoveCursorSub(ViewCursorMoveType viewCursorMoveType, ViewCursor move_cursor, Series series, int move)
        {
            bool bmove = false;
            CursorLine cursorA = refCusror[(int)move_cursor];
            if (!cursorA.IsVisible)
            {
                return false;
            }

            // 条件に従って移動
            switch (viewCursorMoveType)
            {
                // Jumps to the next sample equal to the series' overall maximum. Example:
                // [1,5,2,5,3] with the cursor at 1 moves forward to 3.
                case ViewCursorMoveType.MAX:
                    float max = series.Points.Max();
                    int posA_max = cursorA.Position;
                    if (move > 0)
                    {
                        for (posA_max = posA_max + 1; posA_max < series.Points.Count; posA_max++)
                        {
                            if (series.Points[posA_max] == max)
                            {
                                cursorA.Position = posA_max;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    else
                    {
                        for (posA_max = posA_max - 1; posA_max >= 0; posA_max--)
                        {
                            if (series.Points[posA_max] == max)
                            {
                                cursorA.Position = posA_max;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    break;

                // Same as MAX, but for samples equal to the overall minimum.
                case ViewCursorMoveType.MIN:
                    float min = series.Points.Min();
                    int posA_min = cursorA.Position;
                    if (move > 0)
                    {
                        for (posA_min = posA_min + 1; posA_min < series.Points.Count; posA_min++)
                        {
                            if (series.Points[posA_min] == min)
                            {
                                cursorA.Position = posA_min;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    else
                    {
                        for (posA_min = posA_min - 1; posA_min >= 0; posA_min--)
                        {
                            if (series.Points[posA_min] == min)
                            {
                                cursorA.Position = posA_min;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    break;

                // A local peak must be strictly above both neighbours, so flat tops are never
                // found. Example: [0,2,1,3,1] from 0 moves forward to 1.
                case ViewCursorMoveType.MAXPOS:
                    int posA_maxpos = cursorA.Position;
                    if (move > 0)
                    {
                        for (posA_maxpos = posA_maxpos + 1; posA_maxpos < series.Points.Count - 1; posA_maxpos++)
                        {
                            if ((series.Points[posA_maxpos - 1] < series.Points[posA_maxpos]) && (series.Points[posA_maxpos] > series.Points[posA_maxpos + 1]))
                            {
                                cursorA.Position = posA_maxpos;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    else
                    {
                        for (posA_maxpos = posA_maxpos - 1; posA_maxpos >= 1; posA_maxpos--)
                        {
                            if ((series.Points[posA_maxpos - 1] < series.Points[posA_maxpos]) && (series.Points[posA_maxpos] > series.Points[posA_maxpos + 1]))
                            {
                                cursorA.Position = posA_maxpos;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    break;

                // A local dip must be strictly below both neighbours, so flat bottoms are never
                // found.
                case ViewCursorMoveType.MINPOS:
                    int posA_minpos = cursorA.Position;
                    if (move > 0)
                    {
                        for (posA_minpos = posA_minpos + 1; posA_minpos < series.Points.Count - 1; posA_minpos++)
                        {
                            if ((series.Points[posA_minpos - 1] > series.Points[posA_minpos]) && (series.Points[posA_minpos] < series.Points[posA_minpos + 1]))
                            {
                                cursorA.Position = posA_minpos;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    else
                    {
                        for (posA_minpos = posA_minpos - 1; posA_minpos >= 1; posA_minpos--)
                        {
                            if ((series.Points[posA_minpos - 1] > series.Points[posA_minpos]) && (series.Points[posA_minpos] < series.Points[posA_minpos + 1]))
                            {
                                cursorA.Position = posA_minpos;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    break;

                // A crossing lies between i and i+1 when their signs differ or when sample i is
                // exactly 0, and the cursor stops on i. Example: [-2,-1,1,2] from 0 moves forward
                // to 1.
                case ViewCursorMoveType.ZEROCROSS_PREV:
                    int posA_zerocross_prev = cursorA.Position;
                    if (move > 0)
                    {
                        for (posA_zerocross_prev = posA_zerocross_prev + 1; posA_zerocross_prev < series.Points.Count - 1; posA_zerocross_prev++)
                        {
                            if (
                                series.Points[posA_zerocross_prev] == 0
                                || ((series.Points[posA_zerocross_prev] < 0) && (series.Points[posA_zerocross_prev + 1] > 0))
                                || ((series.Points[posA_zerocross_prev] > 0) && (series.Points[posA_zerocross_prev + 1] < 0))
                                )
                            {
                                cursorA.Position = posA_zerocross_prev;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    else
                    {
                        for (posA_zerocross_prev = posA_zerocross_prev - 1; posA_zerocross_prev >= 1; posA_zerocross_prev--)
                        {
                            if (
                                series.Points[posA_zerocross_prev] == 0
                                || ((series.Points[posA_zerocross_prev] < 0) && (series.Points[posA_zerocross_prev + 1] > 0))
                                || ((series.Points[posA_zerocross_prev] > 0) && (series.Points[posA_zerocross_prev + 1] < 0))
                                )
                            {
                                cursorA.Position = posA_zerocross_prev;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    break;

                // Same test, but the cursor stops on i+1, after the crossing.
                case ViewCursorMoveType.ZEROCROSS_NEXT:
                    int posA_zerocross_next = cursorA.Position;
                    if (move > 0)
                    {
                        for (posA_zerocross_next = posA_zerocross_next + 1; posA_zerocross_next < series.Points.Count - 1; posA_zerocross_next++)
                        {
                            if (
                                series.Points[posA_zerocross_next] == 0
                                || ((series.Points[posA_zerocross_next] < 0) && (series.Points[posA_zerocross_next + 1] > 0))
                                || ((series.Points[posA_zerocross_next] > 0) && (series.Points[posA_zerocross_next + 1] < 0))
                                )
                            {
                                cursorA.Position = posA_zerocross_next + 1;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    else
                    {
                        // Starting two back skips the crossing whose after-sample is the current
                        // position, so the cursor does not stay where it is.
                        for (posA_zerocross_next = posA_zerocross_next - 2; posA_zerocross_next >= 1; posA_zerocross_next--)
                        {
                            if (
                                series.Points[posA_zerocross_next] == 0
                                || ((series.Points[posA_zerocross_next] < 0) && (series.Points[posA_zerocross_next + 1] > 0))
                                || ((series.Points[posA_zerocross_next] > 0) && (series.Points[posA_zerocross_next + 1] < 0))
                                )
                            {
                                cursorA.Position = posA_zerocross_next + 1;
                                bmove = true;
                                break;
                            }
                        }
                    }
                    break;
            }

            // 移動範囲が範囲外だったらスクロールバー移動
            if (cursorA.Position < AxisXData.Min)
            {
                hScrollBar.Value = cursorA.Position;
            }
            else if (cursorA.Position > AxisXData.Max)
            {
                int pos = Math.Max(0, (cursorA.Position - (int)AxisXData.Range));
                hScrollBar.Value = pos;
            }

            return bmove;
        }

        public int GetCursorPosition(ViewCursor cursor)
        {
            return refCusror[(int)cursor].Position;
        }

        /// <summary>
        /// Does not repaint; the caller invalidates.
        /// </summary>
        public void SetCursorPosition(ViewCursor cursor, int pos)
        {
            refCusror[(int)cursor].Position = pos;
        }

        public void SetCursorColor(ViewCursor cursor, Color color, int width)
        {
            refCusror[(int)cursor].Color = color;
            refCusror[(int)cursor].Width = width;
        }

        /// <summary>
        /// Moves the cursor to the left edge of the window for a negative Move, or the right edge
        /// otherwise. Invalidate(true) repaints the child label panels as well.
        /// </summary>
        public void MoveSelectCursor(Dictionary<string, object> args)
        {
            ViewCursor moveCursor = (ViewCursor)args["MoveCursor"];
            int move = (int)args["Move"];
            int pointCount = SeriesData[0].Points.Count;

            if (!refCusror[(int)moveCursor].IsVisible)
            {
                return;
            }

            CursorLine viewCursor = refCusror[(int)moveCursor];

            if (move < 0)
            {
                viewCursor.Position = (int)AxisXData.Min;
            }
            else
            {
                viewCursor.Position = (int)AxisXData.Max;
            }

            this.Invalidate(true);

        }

        /// <summary>
        /// The series' Channel must be a key set in Load, because SetCursorValue indexes
        /// channel2Label directly on every paint.
        /// </summary>
        public void SetSeries(Series series)
        {
            SeriesData.Add(series);
        }

        /// <summary>
        /// Labels are hidden first so no value from a removed series stays on screen.
        /// </summary>
        public void ClearSeries()
        {
            foreach (KeyValuePair<Channel, Label> l2l in channel2Label)
            {
                l2l.Value.Visible = false;
            }

            SeriesData.Clear();
        }

        /// <summary>
        /// Replaces any axis with that key. Only "left" and "right" get axes drawn.
        /// </summary>
        public void SetAxisYData(string key, AxisY axis)
        {
            AxisYData[key] = axis;
        }

        public AxisY GetAxisYData(string key)
        {
            if (AxisYData.ContainsKey(key))
            {
                return AxisYData[key];
            }
            return null;
        }

        /// <summary>
        /// Swaps in a new instance without updating the scroll bar; ZoomHorizontal or SetupAxisX
        /// does that.
        /// </summary>
        public void SetAxisXData(AxisX axis)
        {
            AxisXData = axis;
        }

        public AxisX GetAxisXData()
        {
            return AxisXData;
        }

        /// <summary>
        /// Hides the zoom controls and the bar, saving the bar state, and lays out again so the
        /// graph takes the freed space. Pair it with ScreenShotStop, which shows every zoom button
        /// again whatever its earlier state.
        /// </summary>
        public void ScreenShotStart()
        {
            //ズームコントロールを非表示
            scrollBarSave = hScrollBar.Visible;
            btnZoomUp.Visible = false;
            btnZoomDown.Visible = false;
            btnZoomA_B.Visible = false;
            btnZoomReset.Visible = false;
            btnZoomResetVertical.Visible = false;
            hScrollBar.Visible = false;
            SetGraphArea();
        }

        public void ScreenShotStop()
        {
            btnZoomUp.Visible = true;
            btnZoomDown.Visible = true;
            btnZoomA_B.Visible = true;
            btnZoomReset.Visible = true;
            btnZoomResetVertical.Visible = true;
            hScrollBar.Visible = scrollBarSave;
            SetGraphArea();
        }

        public void SetGridLine(GridLine gridLine)
        {
            Grids.Add(gridLine);
        }

        public void ClearGridLines()
        {
            Grids.Clear();
        }

        public void SetRefLine(RefLine refLine)
        {
            RefLines.Add(refLine);
        }

        public void ClearRefLines()
        {
            RefLines.Clear();
        }

        /// <summary>
        /// Does nothing when the window is already startPos..endPos. Example: 100..199 gives
        /// LargeChange 100. Setting Value raises ValueChanged, which keeps this same Range when it
        /// moves Min.
        /// </summary>
        public void SetupAxisX(int startPos, int endPos)
        {
            if (startPos == (int)AxisXData.Min && endPos == (int)AxisXData.Max)
            {
                return;
            }
            if (hScrollBar.Visible == false)
            {
                hScrollBar.Visible = true;
            }
            AxisXData.Min = startPos;
            AxisXData.Max = endPos;
            hScrollBar.LargeChange = (int)AxisXData.Range + 1;
            hScrollBar.Maximum = PlotCount - 1;

            hScrollBar.Value = (int)AxisXData.Min;
            SetGraphArea();
        }
        #endregion

        #region 描画処理
        /// <summary>
        /// The tip is at pos and the 20-px base sits 14 px above it. The same points go out through
        /// triangle so CursorLine.Contains can hit-test them. Only A and B get a letter, drawn in
        /// the control's Font, not scaleFont.
        /// </summary>
        private void DrawTriangle(Graphics g, Point pos, Color color, ViewCursor cursor, out Point[] triangle)
        {
            triangle = new[] {
                new Point(pos.X, pos.Y),
                new Point(pos.X - 10, pos.Y - 14),
                new Point(pos.X + 10, pos.Y - 14)
            };

            using (SolidBrush brush = new SolidBrush(color))
            {
                g.FillPolygon(brush, triangle);
            }

            Brush foreColorBrush = IsCursorTextWhite ? Brushes.White : Brushes.Black;
            string cursorName = string.Empty;
            if (cursor == ViewCursor.CursorA)
            {
                cursorName = "A";
            }
            if (cursor == ViewCursor.CursorB)
            {
                cursorName = "B";
            }
            if (!string.IsNullOrEmpty(cursorName))
            {
                StringFormat sf = new StringFormat();

                SizeF textSize = g.MeasureString(cursorName, Font, 1000, new StringFormat());
                g.DrawString(cursorName, Font, foreColorBrush,
                    new PointF(pos.X - (textSize.Width / 2), pos.Y - textSize.Height - 1));
            }
        }

        /// <summary>
        /// The control changes nothing itself; the handler does the reset, for example through
        /// ResetPlot and the axis setters.
        /// </summary>
        private void BtnZoomReset_Click(object sender, EventArgs e)
        {
            GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                {"ResetPlot", null}
                }));
        }
        private void BtnZoomResetVertical_Click(object sender, EventArgs e)
        {
            GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                {"ResetVertical", null}
                }));
        }
        private void BtnZoomUp_Click(object sender, EventArgs e)
        {
            GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                {"ZoomUp", null}
                }));
        }
        private void BtnZoomDown_Click(object sender, EventArgs e)
        {
            GraphEvent?.Invoke(this, new GraphEventArgs(new Dictionary<string, object>(){
                {"ZoomDown",null}
                }));
        }

        #endregion

        #region  カーソル情報表示
        // チャンネルごとのカーソル値表示ラベル
        private Dictionary<Channel, Label> channel2Label = new Dictionary<Channel, Label>();
        /// <summary>
        /// Holds the bar state between ScreenShotStart and ScreenShotStop.
        /// </summary>
        private bool scrollBarSave;

        /// <summary>
        /// Called for every series on each paint. The label shows the series value at cursor N in
        /// the line colour, with SubUnit and Unit, and hides when N or the series is hidden.
        /// Example: 2500 on an axis with DigitNumber 1, SubUnitScale 1000, no SubUnit, ExpRange 0
        /// and Unit "V" reads "2.5 V".
        /// </summary>
        private void SetCursorValue(Series series)
        {
            Label labelA = channel2Label[series.Channel];

            // カーソルN非表示/メモリ非表示
            // + ラベル非表示
            if (refCusror[(int)ViewCursor.CursorN].IsVisible == false)
            {
                if (labelA.Visible)
                {
                    labelA.Visible = false;
                }
                return;
            }

            // メモリ非表示
            // + ラベル非表示
            if (series.IsVisible == false)
            {
                if (labelA.Visible)
                {
                    labelA.Visible = false;
                }
                return;
            }

            // カーソル指定箇所の値を表示

            // ラベル表示
            if (labelA.Visible == false)
            {
                labelA.Visible = true;
            }

            labelA.ForeColor = series.LineColor;


            AxisY yAxis = GetAxisYData(series.KeyYAxis);
            // CursorN must be a valid index into this series' Points while cursor N is shown.
            double value = series.Points[CursorN];
            if (yAxis != null)
            {
                labelA.Text = yAxis.GetValueText(value);
                labelA.Text += " " + yAxis.SubUnit + yAxis.Unit;
            }
        }
        #endregion
    }
}
