/*
 * Shows a bar chart in an OxyPlot view with a category X axis starting at 0 and a linear Y axis,
 * plus a yellow vertical line annotation used as a cursor. Callers move the cursor with
 * MoveCursor, which also shows the text stored for that category in the first series' Tag. Users
 * drag any vertical line with the left button in three steps: Model_MouseDown hit-tests and adds a
 * null-Tag placeholder copy at the start position, Model_MouseMove moves the grabbed line to a
 * rounded, clamped X, and Model_MouseUp removes the placeholder and raises ChangeDegreePosEvent
 * with the final X. The default controller bindings are replaced by the mouse and Shift arrow-key
 * bindings set in Init, and the X tick step is recomputed whenever the axis transform changes.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using OxyPlot;
using OxyPlot.Annotations;
using OxyPlot.Axes;
using OxyPlot.Series;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using TickStyle = OxyPlot.Axes.TickStyle;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Harmonicグラフoxyplape用コントロール
    /// </summary>
    public partial class HarmonicGraphBarControl : UserControl
    {
        /// <summary>
        /// Hit-test tolerance in screen pixels on either side of a line, e.g. a line drawn at x=150
        /// is hit by the pointer anywhere from 148 to 152.
        /// </summary>
        private const double SEARCH_WIDTH = 2;
        private ScreenPoint mouseDownPos = new ScreenPoint(-1, -1);
        private ScreenPoint mouseUpPos = new ScreenPoint(-1, -1);
        /// <summary>
        /// Last pointer position processed by Model_MouseMove, so a repeated position is skipped;
        /// it starts as (0,0) and is set to (-1,-1) on each grab so the first move after a grab
        /// always runs.
        /// </summary>
        private ScreenPoint oldPos;
        /// <summary>
        /// True from a successful grab in Model_MouseDown until any mouse button is released; while
        /// true, moves are marked handled and drag traceCursor.
        /// </summary>
        private bool mouseDown;
        LineAnnotation moveCursor;
        /// <summary>
        /// The line being dragged; null outside a drag, and Model_MouseUp raises
        /// ChangeDegreePosEvent only while it is set.
        /// </summary>
        LineAnnotation traceCursor;
        /// <summary>
        /// The cursor line; Init gives it an empty-string Tag so Model_MouseUp, which removes the
        /// first annotation whose Tag is null, never takes it for the drag placeholder.
        /// </summary>
        public LineAnnotation Annotation { get; } = new LineAnnotation();
        public PlotModel Model { get; } = new PlotModel();
        public CategoryAxis AxisX { get; } = new CategoryAxis();
        public LinearAxis AxisY { get; } = new LinearAxis();
        public string ValueFormat { get; set; } = "F2";

        /// <summary>
        /// Raised once per finished drag with the dropped line's X under the key "DegreePos".
        /// </summary>
        public event EventHandler<DegreePosEventArgs> ChangeDegreePosEvent;

        public HarmonicGraphBarControl()
        {
            // Must run before Init, which assigns the model to pltView and sets properties on
            // lblComment created here.
            InitializeComponent();

            Init();
        }

        /// <summary>
        /// No Data
        /// </summary>
        public bool IsNoData { get; set; }

        /// <summary>
        /// Write-only; Init makes the label cut long text with an ellipsis and show '&amp;'
        /// literally.
        /// </summary>
        public string Comment
        {
            set
            {
                this.lblComment.Text = value;
            }
        }

        /// <summary>
        /// マウスの位置
        /// </summary>
        /// <param name="cursor"></param>
        public void MoveCursor(double cursor)
        {
            // Minimum is 0 from Init, so negative positions are ignored; an unset OxyPlot Maximum
            // is NaN and any comparison with NaN is false, so the upper check rejects only once a
            // Maximum is set.
            if (cursor < AxisX.Minimum) { return; }
            if (cursor > AxisX.Maximum) { return; }


            // アノテーションの線移動
            Annotation.X = cursor;
            // PlotModel (ラベルの変更が適用されたもの) を画面に反映
            this.Model.PlotView.InvalidatePlot(false);

            // The line has already moved and been redrawn, so the cursor follows even without
            // data; only the value text changes here.
            if (IsNoData)
            {
                this.lblValue.Text = "No Data";
                return;
            }

            // ロード以降測定データが存在しない場合はExceptionが発生する
            if (this.Model.Series.Count == 0)
            {
                this.lblValue.Text = "No Data";
                return;
            }
            // 棒グラフにカーソル位置の値を表示
            if (this.Model.Series[0] is ColumnSeries col)
            {
                // The cast truncates, so cursor 3.7 shows values[3]; a Tag that is not a
                // List<string> gives null, and an index past the list throws, both ending in "No
                // Data". If the first series is not a ColumnSeries the label keeps its previous
                // text.
                try
                {
                    var values = col.Tag as List<string>;
                    this.lblValue.Text = values[(int)cursor];
                }
                catch
                {
                    this.lblValue.Text = "No Data";
                }
            }
        }

        private void Init()
        {
            // Ticks are hidden, labels start every 10 categories until AxisX_TransformChanged
            // replaces MajorStep, zoom cannot narrow below one category, and nothing left of 0 can
            // be shown.
            AxisX.Position = AxisPosition.Bottom;
            AxisX.MajorStep = 10;
            AxisX.MajorTickSize = 10;
            AxisX.TickStyle = TickStyle.None;

            AxisX.MinorStep = 1;
            AxisX.AxisDistance = 2;
            AxisX.IntervalLength = 100;

            AxisX.MinimumRange = 1;

            AxisX.Minimum = AxisX.AbsoluteMinimum = 0;

            AxisY.Position = AxisPosition.Left;

            this.Model.Axes.Add(AxisX);
            this.Model.Axes.Add(AxisY);

            //カーソルとカーソル
            Annotation.Color = OxyColor.FromUInt32((uint)Color.Yellow.ToArgb());
            Annotation.X = 0;
            Annotation.LineStyle = LineStyle.Solid;
            Annotation.StrokeThickness = 3;
            Annotation.Type = LineAnnotationType.Vertical;
            Annotation.Tag = string.Empty;
            Annotation.Layer = AnnotationLayer.BelowSeries;
            this.Model.Annotations.Add(Annotation);

            this.pltView.Model = this.Model;
            // Keeps the current left, top and bottom margins and reserves 1.5 times the view's
            // font size on the right.
            this.pltView.Model.PlotMargins = new OxyThickness(this.pltView.Model.PlotMargins.Left, this.pltView.Model.PlotMargins.Top, this.pltView.Font.Size * 1.5, this.pltView.Model.PlotMargins.Bottom);
            // Every zoom, pan or resize changes the transform and so reruns the tick-step choice.
            AxisX.TransformChanged += AxisX_TransformChanged;

            // プラットフォーム固有の PlotController (マウス/キーボードのイベントハンドラー) を取得
            this.pltView.Controller = new PlotController();
            // Clearing the default bindings leaves only the gestures bound below; left-button down
            // is bound to a command here, but Model_MouseDown can claim the press first when a
            // line is hit.
            this.pltView.Controller.UnbindAll();
            this.pltView.Controller.BindMouseWheel(OxyModifierKeys.Control, MultipleAxesPlotCommands.MultipleAxesZoomWheelFine);
            this.pltView.Controller.BindMouseWheel(MultipleAxesPlotCommands.MultipleAxesZoomWheel);
            this.pltView.Controller.BindMouseDown(OxyMouseButton.Left, MultipleAxesPlotCommands.MultipleAxesZoomRectangle);
            this.pltView.Controller.BindMouseDown(OxyMouseButton.Right, MultipleAxesPlotCommands.MultipleAxesPanAt);

            this.pltView.Controller.BindKeyDown(OxyKey.Left, OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanLeft);
            this.pltView.Controller.BindKeyDown(OxyKey.Right, OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanRight);
            this.pltView.Controller.BindKeyDown(OxyKey.Up, OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanDown);
            this.pltView.Controller.BindKeyDown(OxyKey.Down, OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanUp);

            this.pltView.Controller.BindKeyDown(OxyKey.Left, OxyModifierKeys.Control | OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanLeftFine);
            this.pltView.Controller.BindKeyDown(OxyKey.Right, OxyModifierKeys.Control | OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanRightFine);
            this.pltView.Controller.BindKeyDown(OxyKey.Up, OxyModifierKeys.Control | OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanDownFine);
            this.pltView.Controller.BindKeyDown(OxyKey.Down, OxyModifierKeys.Control | OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanUpFine);

            this.lblComment.AutoEllipsis = true;
            this.lblComment.UseMnemonic = false;

            // These model handlers see each pointer event before the controller's bindings, so
            // setting Handled in them keeps the bound command from starting.
            this.Model.MouseDown += Model_MouseDown;
            this.Model.MouseUp += Model_MouseUp;
            this.Model.MouseMove += Model_MouseMove;

        }

        private void Model_MouseDown(object sender, OxyMouseDownEventArgs e)
        {
            // キャッチメソッド以外(このメソッド)でホイールダウンを押したときのカーソル位置を取得する
            this.mouseDownPos = e.Position;

            // トレースカーソルの位置調整
            if (e.ChangedButton != OxyMouseButton.Left) { return; }

            // The test runs only for the left button and only against vertical line annotations,
            // measured in pixels on the first horizontal axis.
            var axis = this.Model.Axes.FirstOrDefault(x => x.IsHorizontal());
            foreach (var an in this.Model.Annotations)
            {
                if (an is LineAnnotation current)
                {
                    if (current.Type == LineAnnotationType.Vertical)
                    {
                        if (Math.Abs(e.Position.X - axis.Transform(current.X)) <= SEARCH_WIDTH)//当たり判定を広くする
                        {
                            // Grab: switch to the horizontal-resize pointer and remember the line
                            // for Model_MouseMove and Model_MouseUp.
                            this.pltView.SetCursorType(CursorType.ZoomHorizontal);
                            this.mouseDown = true;
                            this.traceCursor = current;
                            // ダブルクリックでカーソルが移動する不具合の修正
                            this.oldPos = new ScreenPoint(-1, -1);
                            // トレースカーソルで移動時に追加するダミー
                            var dummy = LineAnnotationClone(current);
                            // The copy stays at the starting position during the drag; its null
                            // Tag is what Model_MouseUp uses to find and remove it.
                            this.Model.Annotations.Add(dummy);
                            // Resolves the new annotation's axes at once so it can be transformed
                            // and drawn before the next full plot update.
                            dummy.EnsureAxes();
                            // Handled keeps the left-button binding from also starting; the break
                            // grabs only the first line found and leaves the loop right after the
                            // collection has been changed.
                            e.Handled = true;
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Copies type, colour, thickness, style and position only; Tag stays null, which marks the
        /// copy as the placeholder, and Layer is not copied.
        /// </summary>
        private LineAnnotation LineAnnotationClone(LineAnnotation lineAnnotation)
        {
            var result = new LineAnnotation();
            result.Tag = null;
            result.Type = lineAnnotation.Type;
            result.Color = lineAnnotation.Color;
            result.StrokeThickness = lineAnnotation.StrokeThickness;
            result.LineStyle = lineAnnotation.LineStyle;
            result.X = lineAnnotation.X;
            result.Y = lineAnnotation.Y;
            return result;
        }

        private void Model_MouseMove(object sender, OxyMouseEventArgs e)
        {
            // During a drag every move is marked handled, so bound pan or zoom commands do not
            // also act on it.
            e.Handled = mouseDown;

            if (oldPos.Equals(e.Position))
            {
                return;
            }
            var pos = e.Position;
            var x = AxisX.InverseTransform(pos.X);
            // Pulls the pointer X into the visible range before rounding to a whole category, e.g.
            // with the visible range starting at -0.5 a pointer at -1.2 becomes 0; past the right
            // edge it becomes Maximum when a set Maximum is exceeded, otherwise ActualMaximum -
            // 0.5.
            if (x < AxisX.ActualMinimum)
            {
                x = AxisX.ActualMinimum + 0.5;
            }
            else if (x > AxisX.ActualMaximum)
            {
                if (x > AxisX.Maximum)
                {
                    x = AxisX.Maximum;
                }
                else
                {
                    x = AxisX.ActualMaximum - 0.5;
                }
            }
            // Math.Round rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
            x = Math.Round(x);
            // Returning here also leaves oldPos unchanged.
            if (double.IsInfinity(x))
            {
                return;
            }
            var point = new DataPoint(x, AxisY.InverseTransform(pos.Y));

            if (mouseDown)
            {

                // トレースカーソル移動中
                if (traceCursor != null)
                {
                    this.pltView.SetCursorType(CursorType.ZoomHorizontal);

                    // Clamps to the set limits; with Maximum unset (NaN) only the lower limit of 0
                    // applies.
                    if (point.X < AxisX.Minimum)
                    {
                        point = new DataPoint(AxisX.Minimum, point.Y);
                    }
                    else if (point.X > AxisX.Maximum)
                    {
                        point = new DataPoint(AxisX.Maximum, point.Y);
                    }
                    traceCursor.X = point.X;
                    traceCursor.Y = point.Y;

                    // False redraws without updating series data.
                    this.Model.InvalidatePlot(false);
                }
            }
            else
            {
                // Outside a drag the hover state is cleared here and set again by the loop below.
                moveCursor = null;
                this.pltView.SetCursorType(CursorType.Default);
            }

            // Hover test over every line annotation, vertical or not, including the placeholder
            // during a drag; the last one within SEARCH_WIDTH is kept and switches the pointer.
            foreach (var an in this.Model.Annotations)
            {
                if (an is LineAnnotation current)
                {
                    if (Math.Abs(pos.X - AxisX.Transform(current.X)) <= SEARCH_WIDTH)//当たり判定を広くする
                    {
                        moveCursor = current;
                        this.pltView.SetCursorType(CursorType.ZoomHorizontal);
                    }
                }
            }

            this.oldPos = e.Position;

        }

        private void Model_MouseUp(object sender, OxyMouseEventArgs e)
        {
            // Cleared on release of any button, even when no drag started.
            this.mouseDown = false;
            this.mouseUpPos = e.Position;
            // 特定のオブジェクトにフォーカスしているときのみ
            if (traceCursor != null)
            {
                // タプカーソルの削除
                this.pltView.SetCursorType(CursorType.Default);
                // トレースカーソルで移動時に追加したダミーを削除
                var dummy = this.Model.Annotations.FirstOrDefault(x => x.Tag == null);
                // Removing the placeholder and redrawing leaves only the moved line visible.
                if (dummy != null)
                {
                    this.Model.Annotations.Remove(dummy);
                    // 画面に反映
                    this.Model.InvalidatePlot(false);
                }

                // Listeners receive the rounded X where the line was dropped, e.g. 7 when released
                // over category 7, boxed as a double.
                ChangeDegreePosEvent?.Invoke(this, new DegreePosEventArgs(new Dictionary<string, object>()
                {
                    { "DegreePos", traceCursor.X }}
                ));

                // 更新後にツールチップを隠す
                this.pltView.HideTracker();
            }

            // Ends the drag, so later mouse-ups raise no event until a new grab.
            this.traceCursor = null;

        }

        /// <summary>
        /// Picks the smallest step from the list whose tick count times a label spacing of twice
        /// the default font size fits the axis width in pixels. Example: visible span 40, width 300
        /// px, font size 12 gives spacing 24; step 1 needs 960, step 2 needs 480, step 5 needs 8 ×
        /// 24 = 192 ≤ 300, so MajorStep becomes 5.
        /// </summary>
        private void AxisX_TransformChanged(object sender, EventArgs e)
        {
            // Ticksで表示する日付の間隔
            var MajorStepList = new int[] { 1, 2, 5, 10, 50, 100 };
            // 表示している日付の範囲
            double dateLength = AxisX.ActualMaximum - AxisX.ActualMinimum;
            // 表示しているポイントの範囲
            double pointLength = AxisX.ScreenMax.X - AxisX.ScreenMin.X;
            // 目盛り数値の文言間隔
            int textIntervalPoint = (int)(2 * AxisX.PlotModel.DefaultFontSize);
            // 最大・最小間隔を設定する。
            AxisX.MajorStep = AxisX.Maximum;
            // MajorStep was set to Maximum before the loop, so it stays there when no step fits.
            for (int i = 0; i < MajorStepList.Length; i++)
            {
                // 目盛間隔が1の場合の差分日数
                int diffDays = (int)(dateLength / MajorStepList[i]);
                // A span shorter than the step gives zero ticks: the step becomes Maximum, or 1
                // when Maximum is 0, and the search stops.
                if (diffDays <= 0)
                {
                    if (AxisX.Maximum == 0)
                    {
                        AxisX.MajorStep = 1;
                    }
                    else
                    {
                        AxisX.MajorStep = AxisX.Maximum;
                    }
                    // ループを抜ける
                    return;
                }

                // 日差分のポイント換算と倍率を乗算して文言間隔より大きければ間隔を取る
                if (diffDays * textIntervalPoint <= pointLength)
                {
                    AxisX.MajorStep = MajorStepList[i];
                    break;
                }
            }
        }

        private void BtnReset_Click(object sender, EventArgs e)
        {
            // 画面に反映
            this.Model.ResetAllAxes();
            // ResetAllAxes undoes zoom and pan; true also refreshes the series data before
            // redrawing.
            this.Model.PlotView.InvalidatePlot(true);
        }

        /// <summary>
        /// Carries values in a string-keyed dictionary; Model_MouseUp fills only "DegreePos".
        /// </summary>
        public class DegreePosEventArgs : EventArgs
        {
            public Dictionary<string, object> Values { get; private set; }

            public DegreePosEventArgs(Dictionary<string, object> value)
            {
                this.Values = value;
            }

        }

        public delegate void ChangeDegreePosEventHandler(object source, DegreePosEventArgs e);
    }
}
