/*
 * Hosts one OxyPlot view for a single wave, picked by the index waveNo, and passes cursor,
 * comment, event, Y-axis and zoom actions on to that wave's plot model in the WaveViewerModel
 * singleton. SetPlotModel must run before UpdatePlot, scrolling or any context menu, because those
 * read plotView.Model or its ActualModel areas. On a right-button release, the pointer position
 * decides which menu opens: the event menu or the panel menu. The custom scroll bar maps the time
 * axis in steps of one tenth of the visible span. Clicks raise WaveEvent so a listener can select
 * the panel, and selection is drawn as a border.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;
using BRILAVEL.GENNECT.One.Gui.Winforms;
using OxyPlot.WindowsForms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using System.Resources;
using System.ComponentModel;
using OxyPlot;
using OxyPlot.Axes;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class WavePlotPanel : UserControl
    {
        private readonly Size buttonSize = new Size(24,24);
        private readonly Color selectColor = Color.SkyBlue;
        /// <summary>
        /// Border stroke width for the selected state; Paint insets the rectangle by half of it (4
        /// → 2 px) so the whole stroke stays inside the client area.
        /// </summary>
        private readonly float selectWidth = 4;
        /// <summary>
        /// Read by the Paint handler and by every click and wheel handler; it only changes through
        /// the SelectPanel setter.
        /// </summary>
        private bool selectPanel = false; //選択状態
        private int waveNo = 0; //波形No
        /// <summary>
        /// Screen coordinates (Control.MousePosition) of the last right-button press on the plot;
        /// PlotView_MouseUp compares the release point against it.
        /// </summary>
        private Point mouseRightDownPos = new Point(0, 0);
        private Point mouseRightUpPos = new Point(0, 0);

        ///<summary>PlotViewComponentプロパティ</summary>
        public PlotView PlotView { get { return this.plotView; } }
        ///<summary>SelectPanelプロパティ</summary>
        public bool SelectPanel
        {
            // Focus and repaint happen only on a real change. Invalidate just queues a paint, so
            // the field assigned afterwards is already set when the Paint handler runs.
            set
            {
                if(selectPanel != value)
                {
                    this.Focus();
                    this.Invalidate(false);
                    selectPanel = value;
                }
            }
            get { return this.selectPanel; }
        }
        /// <summary>
        /// Write-only; it sets both the edit box and the display label so the two agree.
        /// </summary>
        public string WaveTitle { set { tbxTitle.Text = value; lblTitle.Text = value; } }

        #region 定義
        /// <summary>
        /// Raised through OnWaveEvent with PANEL_SELECT and this panel's waveNo as Tag when an
        /// unselected panel is clicked or wheeled.
        /// </summary>
        public event WaveEventHandler WaveEvent;

        /// <summary>
        /// Reads and writes go straight to the layout metadata entry at waveNo, so waveNo must
        /// index an existing Wave entry whenever the title is touched.
        /// </summary>
        private String Title
        {
            get { return WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].DisplaySet.General.Title.Title; }
            set { WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].DisplaySet.General.Title.Title = value; }
        }
        #endregion 定義



        #region コントロールイベント
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public WavePlotPanel(int wave_no)
        {
            // waveNo is stored before InitializeControl, which uses the field to build the "W"
            // label.
            waveNo = wave_no;
            InitializeComponent();
            // Runs after InitializeComponent because it attaches to scrPlot, which exists only
            // once the designer code has run.
            SubscribeEvent();
            InitializeControl(wave_no);
        }

        /// <summary>
        /// PlotModel初期化
        /// </summary>
        public void SetPlotModel(OxyPlot.PlotModel pModel, OxyPlot.PlotController plotController)
        {
            // Display title comes from the layout metadata, not from the model passed in.
            this.WaveTitle = Title;
            plotView.Model = pModel;
            plotView.Controller = plotController;
            // These handlers are added on every call, so each call adds one more subscription to
            // the plot view's mouse events.
            this.plotView.MouseDown += PlotView_MouseDown;
            this.plotView.MouseUp += PlotView_MouseUp;
            //printder
            if ( CommandArg.GetInstance().CommandMode == CommandMode.printer)
            {
                // In printer mode the plot view's own context menu is removed; the Opening hook is
                // attached to both strips in either branch.
                this.plotView.ContextMenuStrip = null;
                tsmiMenu.Opening += ContextMenuStrip_Opening;
                tsmiEventMenu.Opening += ContextMenuStrip_Opening;
            }
            else
            {
                tsmiMenu.Opening += ContextMenuStrip_Opening;
                tsmiEventMenu.Opening += ContextMenuStrip_Opening;
            }
        }

        /// <summary>
        /// プロットの更新
        /// </summary>
        public void UpdatePlot()
        {
            //スクロールバーの表示値を更新
            HScrollbarReset();
            // Refreshing the scroll bar first means it reflects the axis range from the last
            // render; InvalidatePlot(true) then asks OxyPlot to also update the series data before
            // it redraws.
            plotView.InvalidatePlot(true);
        }

        /// <summary>
        /// カーソル移動イベント
        /// </summary>
        /// <param name="keyValues">イベント情報</param>
        public void MoveEvent(Dictionary<string, Object> keyValues)
        {
            // This and the following public methods are pass-throughs: each looks up the plot
            // model at waveNo on every call and forwards the argument unchanged.
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].EventCursorMove(keyValues);
        }

        /// <summary>
        /// コメント編集イベント
        /// </summary>
        /// <param name="keyValues"></param>
        public void CommentEditEvent(Dictionary<string, Object> keyValues)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].CommentEditEvent(keyValues);
        }

        /// <summary>
        /// マーカー移動イベント
        /// </summary>
        /// <param name="keyValues">イベント情報</param>
        public void MoveCursorABEvent(Dictionary<string, Object> keyValues)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].MoveCursorABEvent(keyValues);
        }

        /// <summary>
        /// カーソル削除イベント
        /// </summary>
        /// <param name="keyValues">イベント情報</param>
        public void DeleteCursorEvent(Dictionary<string, List<EventBase>> keyValues)
        {
            // Unlike the other forwarders, this one takes lists of EventBase keyed by string.
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].DeleteCursorEvent(keyValues);
        }

        /// <summary>
        /// イベント一覧からのカーソルフォーカス
        /// </summary>
        /// <param name="eventBase">フォーカスのためのイベント情報</param>
        public void EventFocus(EventBase eventBase)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].EventFocus(eventBase);
        }

        /// <summary>
        /// 時間基準値の設定
        /// </summary>
        /// <param name="value"></param>
        public void SetFlag(double value)
        {
            // The value is handed to the plot model as is; this panel keeps no copy of it.
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].SetFlag(value);
        }
        #endregion コントロールイベント

        #region Methodイベント

        /// <summary>
        /// WaveViewerイベント定義
        /// </summary>
        /// <param name="args">イベントに渡す引数</param>
        protected virtual void OnWaveEvent(WaveEventArgs args)
        {
            // With no subscribers the event is skipped instead of invoking a null delegate.
            if (this.WaveEvent != null)
            {
                this.WaveEvent(this, args);
            }
        }

        /// <summary>
        /// イベントの登録
        /// </summary>
        private void SubscribeEvent()
        {
            // Removing before adding keeps at most one wheel and one size handler, even if this
            // method runs more than once.
            this.MouseWheel -= new MouseEventHandler(WavePlotPanel_MouseWheel);
            this.MouseWheel += new MouseEventHandler(WavePlotPanel_MouseWheel);
            this.SizeChanged -= new EventHandler(WavePlotPanel_SizeChanged);
            this.SizeChanged += new EventHandler(WavePlotPanel_SizeChanged);
            // Lets arrow keys pressed while the scroll bar has focus reach the plot controller.
            scrPlot.KeyDownEvent += ScrPlot_KeyDownEvent;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void InitializeControl(int waveNo)
        {
            // The label is 1-based: waveNo 0 shows "W1" and waveNo 3 shows "W4". The label reads
            // the field, not the parameter.
            lblLabel.Text = String.Format("W{0}", this.waveNo + 1);

            // Skips font scaling while hosted in the designer.
            if (!this.DesignMode)
            {
                GuiUtility.UpdateGuiUnitFont(new Control[] { this.plotView });
            }
        }

        /// <summary>
        /// ロード
        /// </summary>
        private void WavePlotPanel_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// スクロールバー
        /// </summary>
        private void HScrollbarReset()
        {
            // Only the first horizontal axis drives the scroll bar; a model with no horizontal
            // axis leaves the bar untouched.
            var axis = plotView.Model.Axes.FirstOrDefault(x => x.IsHorizontal());
            if (axis == null)
            {
                return;
            }

            // A zero ActualMaximum empties the bar (Value and Maximum 0) unless the axis is in
            // Time mode with the relative zero at Start, in which case the normal computation
            // below still runs.
            if(axis.ActualMaximum == 0)
            {
                AxisMode axisMode = WaveViewerModel.GetInstance().GetAbsoluteX(waveNo);
                TimeRelativeZeroPos timeRelativeZeroPos = WaveViewerModel.GetInstance().GetTimeRelativeZeroPos(waveNo);
                if (axisMode != AxisMode.Time || timeRelativeZeroPos != TimeRelativeZeroPos.Start)
                {
                    scrPlot.Value = 0;
                    scrPlot.Maximum = 0;
                    return;
                }
            }
            else
            {
                // 絶対時間軸で表示範囲が異常な時は「常にスクロールを表示しない」
                if(WaveViewerModel.GetInstance().GetAbsoluteX(waveNo) == AxisMode.Date && 
                   !PlotUtility.IsOADateMaxMinValid(axis.ActualMinimum, axis.ActualMaximum))
                {
                    // An OADate range that PlotUtility rejects also empties the bar, so no thumb
                    // is shown for a date axis it cannot place.
                    scrPlot.Value = 0;
                    scrPlot.Maximum = 0;
                    return;
                }
            }

            //スクロールバー
            double pLength = axis.AbsoluteMaximum - axis.AbsoluteMinimum;
            // One scroll step (weight) is a tenth of the visible span, so a full visible window is
            // about 10 steps wide.
            var length = axis.ActualMaximum - axis.ActualMinimum;
            var weight = length * 0.1;
            // Number of steps across the whole data extent. Math.Round rounds halves to even: with
            // absolute 0..100 and visible 20..30, weight is 1 and round(100.5) gives pMax 100.
            var pMax = (int) Math.Round(pLength / weight + 0.5);
            var pos = axis.ActualMinimum - axis.AbsoluteMinimum;
            // A view panned before the absolute minimum is clamped to position 0.
            if (pos < 0)
            {
                pos = 0;
            }

            if (pMax <= 0)
            {
                return;
            }

            // The maximum is zero-based. For the example above it becomes 99.
            scrPlot.Maximum = pMax - 1;
            // Continuing the example: length1 = round(10.5) = 10 steps for the thumb, and pos1 =
            // round(20.5) = 20.
            var length1 = (int) Math.Round(length / weight + 0.5);
            var pos1 = (int) Math.Round(pos / weight + 0.5);
            // LargeChange and Value are written only when pos1 falls inside the bar's range;
            // otherwise they keep their previous values while Maximum has already changed.
            if (pos1 >= scrPlot.Minimum && pos1 <= scrPlot.Maximum)
            {
                scrPlot.LargeChange = length1;
                scrPlot.Value = pos1;
            }
        }

        /// <summary>
        /// スクロール位置の変更
        /// </summary>
        private void ScrPlot_Scroll(object sender, ScrollEventArgs e)
        {
            // Scroll events can arrive before SetPlotModel, when there is no model yet.
            if(plotView.Model == null)
            {
                return;
            }
            // EndScroll only marks the end of a drag; the move was already applied by the earlier
            // scroll events of the same gesture.
            if (e.Type == ScrollEventType.EndScroll)
            {
                return;
            }

            // スクロールバーで指定された表示位置へ画面遷移
            var axis = plotView.Model.Axes[0];
            // The first axis in the model is treated as the time axis here, and the step size is
            // recomputed from its current visible span.
            double tLength = axis.ActualMaximum - axis.ActualMinimum;
            double weight = axis.AbsoluteMinimum - axis.Offset;
            // The same one-tenth step as in HScrollbarReset, so bar positions and axis positions
            // use the same scale.
            weight = tLength * 0.1;
            // Distance, in data units, from the wanted minimum (AbsoluteMinimum + step × NewValue)
            // back to the current minimum.
            double newValue = axis.ActualMinimum - (weight * e.NewValue + axis.AbsoluteMinimum);
            // Transform of newValue plus Offset gives newValue times the axis scale in screen
            // units, and Pan shifts the minimum by that amount divided by the scale. With absolute
            // minimum 0, span 10 and NewValue 35, the new minimum is 3.5.
            axis.Pan(axis.Transform(newValue + axis.Offset));
        }

        /// <summary>
        /// 選択色描画
        /// </summary>
        private void WavePlotPanel_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            if (selectPanel)
            {
                // The pen is disposed after each paint; nothing is drawn when the panel is not
                // selected.
                using (Pen p = new Pen(selectColor, selectWidth))
                {
                    Rectangle rect = this.ClientRectangle;
                    // Pulls the rectangle in by half the pen width on each side; a 4 px pen gives
                    // -2.
                    rect.Inflate(-(int)selectWidth / 2, -(int)selectWidth / 2);
                    g.DrawRectangle(p, rect);
                }
            }
        }

        /// <summary>
        /// サイズ変更
        /// </summary>
        private void WavePlotPanel_SizeChanged(object sender, EventArgs e)
        {
            // A resize must redraw the whole border, not just the newly exposed strip.
            this.Invalidate();
        }

        /// <summary>
        /// プロットクリック
        /// </summary>
        private void WavePlotPanel_Click(object sender, EventArgs e)
        {
            // Wired to the plot view's Click. It only asks the listener to select this panel; the
            // flag itself changes later, through SelectPanel.
            if (!selectPanel)
            {
                this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.PANEL_SELECT, Tag = this.waveNo });
            }
        }

        /// <summary>
        /// プロットクリック
        /// </summary>
        private void WavePlotPanel_Click(object sender, MouseEventArgs e)
        {
            // Wired to the panel's own MouseClick. Left, right and middle buttons all request
            // selection; other buttons, such as the extra X buttons, do not.
            if (e.Button == MouseButtons.Left || e.Button == MouseButtons.Right || e.Button == MouseButtons.Middle)
            {
                if (!selectPanel)
                {
                    this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.PANEL_SELECT, Tag = this.waveNo });
                }
            }
        }

        /// <summary>
        /// スクロール
        /// </summary>
        private void WavePlotPanel_MouseWheel(object sender, MouseEventArgs e)
        {
            // Wheeling over an unselected panel requests selection the same way a click does.
            if (!selectPanel)
            {
                this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.PANEL_SELECT, Tag = this.waveNo });
            }
        }

        //----------------制御タイトル----------------
        /// <summary>
        /// 制御タイトル変更ボタンクリック
        /// </summary>
        private void TsmiMenu_Click(object sender, EventArgs e)
        {
            // Attached to the panel menu strip's Click rather than to the menu item, so a click
            // anywhere on that strip starts title editing with the stored title.
            lblTitle.Visible = false;
            tbxTitle.Text = this.Title;
            tbxTitle.Visible = true;
            tbxTitle.Focus();
        }

        /// <summary>
        /// 制御タイトルフォーカスオフ
        /// </summary>
        private void TbxTitle_Leave(object sender, EventArgs e)
        {
            // Leave runs both after a commit or cancel (ActiveControl = null) and when focus
            // simply moves elsewhere; in each case the box text is copied to the label.
            tbxTitle.Visible = false;
            lblTitle.Visible = true;
            lblTitle.Text = tbxTitle.Text;
            pnlTitle.Invalidate();
        }

        /// <summary>
        /// 制御タイトルキー入力
        /// Esc -> 入力キャンセル
        /// Enter -> タイトル変更
        /// </summary>
        private void TbxTitle_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Esc restores the stored title into the box before focus is dropped, so Leave shows
            // the unchanged title.
            if (e.KeyChar == (char)Keys.Escape)
            {
                e.Handled = true;
                tbxTitle.Text = this.Title;
                // Clearing ActiveControl takes focus away from the box, which fires Leave and ends
                // editing.
                this.ActiveControl = null;
            }
            else if (e.KeyChar == (char)Keys.Enter)
            {
                // An empty entry is replaced by the default title for this wave, formatted with
                // the 1-based number: waveNo 2 formats with 3.
                if (tbxTitle.Text == String.Empty)
                {
                    this.Title = tbxTitle.Text = String.Format(Properties.Resources.TS_TXT_FORMAT_WAVE_TITLE, waveNo + 1);
                }
                else
                {
                    this.Title = tbxTitle.Text;
                }
                // Marking the key handled keeps the TextBox from acting on Enter or Esc itself.
                e.Handled = true;
                this.ActiveControl = null;
            }
        }
        #endregion Methodイベント

        #region プロットビュー
        /// <summary>
        /// マウスボタン押し込みの有無
        /// </summary>
        private bool plotViewMouseDown = false;

        /// <summary>
        /// プロットビューのマウスクリックイベント
        /// </summary>
        private void PlotView_MouseDown(object sender, MouseEventArgs e)
        {
            // Only the right button is tracked; its press point defines the click tolerance used
            // on release.
            if(e.Button != MouseButtons.Right)
            {
                return;
            }
            mouseRightDownPos = MousePosition;
        }

        /// <summary>
        /// プロットビューのマウスアップイベント
        /// </summary>
        private void PlotView_MouseUp(object sender, MouseEventArgs e)
        {
            // Releasing any other button closes whichever of the two menus is open and opens
            // nothing.
            if (e.Button != MouseButtons.Right)
            {
                if (tsmiMenu.Visible)
                {
                    tsmiMenu.Hide();
                }
                if (tsmiEventMenu.Visible)
                {
                    tsmiEventMenu.Hide();
                }
                return;
            }

            mouseRightUpPos = MousePosition;
            // The tolerance box covers X and Y from press-2 to press+1, since Rectangle.Contains
            // includes the left and top edges but excludes the right and bottom ones. A press at
            // (100,100) and a release at (102,100) counts as a drag, so no menu opens.
            Rectangle rect = new Rectangle(
                new Point(mouseRightDownPos.X - 2, mouseRightDownPos.Y - 2),
                new Size(4, 4));
            if (!rect.Contains(mouseRightUpPos))
            {
                if (tsmiMenu.Visible)
                {
                    tsmiMenu.Hide();
                }
                if (tsmiEventMenu.Visible)
                {
                    tsmiEventMenu.Hide();
                }
                return;
            }
            // Coordinates are turned into plot-view client space so they can be compared with
            // OxyPlot's layout rectangles.
            Point cPoint = plotView.PointToClient(MousePosition);
            ScreenPoint cScreenPoint = new ScreenPoint(cPoint.X, cPoint.Y);
            OxyRect plotArea = PlotView.ActualModel.PlotArea;
            // A release inside the data area opens the event menu.
            if (plotArea.Contains(cScreenPoint))
            {
                tsmiEventMenu.Show(MousePosition);
                return;
            }

            OxyRect between_area = PlotView.ActualModel.PlotAndAxisArea;
            OxyRect plot_area = PlotView.ActualModel.PlotArea;
            OxyRect between_comment_area = plot_area;
            // The comment band sits directly above the data area and is one tenth of its height:
            // for a plot area with top 50 and height 300, the band spans Y 20 to 50.
            double height = plot_area.Height * 0.1;
            between_comment_area = new OxyRect(between_comment_area.Left, between_comment_area.Top - height, between_comment_area.Width, height);
            OxyRect y_axis_area = between_area;
            // The Y-axis strip spans from the left edge of the plot-and-axis area to the left edge
            // of the data area, over the data area's height. Releases there also get the event
            // menu.
            y_axis_area = new OxyRect(y_axis_area.Left, plot_area.Top, Math.Abs(plot_area.Left - between_area.Left), plot_area.Height);
            if (between_comment_area.Contains(cScreenPoint) || y_axis_area.Contains(cScreenPoint))
            {
                tsmiEventMenu.Show(MousePosition);
                return;
            }

            // Any other point on the plot view, such as the title or the right and bottom margins,
            // gets the panel menu with the title command.
            tsmiMenu.Show(MousePosition);
        }

        private void ScrPlot_KeyDownEvent(object sender, Gui.Winforms.EventArg.KeyDataEventArgs e)
        {
            // Keys other than the arrows are dropped here and never reach OxyPlot.
            if (!ProcessOxyKeyEventArgs(e, out OxyPlot.OxyKeyEventArgs oxyArgs))
            {
                return;
            }

            // The null-conditional calls skip forwarding when there is no view or no controller.
            plotView?.ActualController?.HandleKeyDown(plotView, oxyArgs);
        }

        private bool ProcessOxyKeyEventArgs(Gui.Winforms.EventArg.KeyDataEventArgs args, out OxyPlot.OxyKeyEventArgs oxyArgs)
        {
            bool processed = true;
            // Modifiers start cleared; each flag below is ORed in separately, so combinations such
            // as Ctrl+Shift survive.
            oxyArgs = new OxyPlot.OxyKeyEventArgs
            {
                ModifierKeys = 0
            };
            oxyArgs.ModifierKeys |= (args.Modifiers & Keys.Control) == Keys.Control ? OxyModifierKeys.Control : 0;
            oxyArgs.ModifierKeys |= (args.Modifiers & Keys.Alt)     == Keys.Alt     ? OxyModifierKeys.Alt     : 0;
            oxyArgs.ModifierKeys |= (args.Modifiers & Keys.Shift)   == Keys.Shift   ? OxyModifierKeys.Shift   : 0;
            // Keys.Menu in the WinForms modifiers is mapped to OxyPlot's Windows modifier.
            oxyArgs.ModifierKeys |= (args.Modifiers & Keys.Menu)    == Keys.Menu    ? OxyModifierKeys.Windows : 0;
            // Masking with KeyCode strips the modifier bits, so Shift+Left still matches Left.
            switch (args.KeyData & Keys.KeyCode)
            {
                case Keys.Left:
                    oxyArgs.Key = OxyKey.Left;
                    break;

                case Keys.Right:
                    oxyArgs.Key = OxyKey.Right;
                    break;

                case Keys.Up:
                    oxyArgs.Key = OxyKey.Up;
                    break;

                case Keys.Down:
                    oxyArgs.Key = OxyKey.Down;
                    break;

                default:
                    // Unmapped keys return false; oxyArgs then holds only the modifiers and must
                    // not be used.
                    processed = false;
                    break;
            }
            return processed;
        }

        /// <summary>
        /// コンテキストメニューストリップのオープン時処理
        /// イベントメニュー優先
        /// </summary>
        /// <param name="sender">イベント発生オブジェクト。</param>
        /// <param name="e">イベント引数。</param>
        private void ContextMenuStrip_Opening(object sender, CancelEventArgs e)
        {
            // A right-click on the plot reaches the panel's menu too (Mono keeps both open): the
            // menu opened last, chosen in PlotView_MouseUp, is the only one left open.
            (sender == tsmiMenu ? tsmiEventMenu : tsmiMenu).Close();
            //左軸用エリアのサイズ判定
            Point clientPos = plotView.PointToClient(MousePosition);
            ScreenPoint clientScreenPoint = new ScreenPoint(clientPos.X, clientPos.Y);
            OxyRect between_area = plotView.ActualModel.PlotAndAxisArea;
            OxyRect plot_area = plotView.ActualModel.PlotArea;
            OxyRect y_axis_area = between_area;
            // Same Y-axis strip as in PlotView_MouseUp. Example: a plot-and-axis area with left 10
            // and a data area with left 60, top 20 and height 200 gives X 10 to 60 and Y 20 to
            // 220.
            y_axis_area = new OxyRect(y_axis_area.Left, plot_area.Top, Math.Abs(plot_area.Left - between_area.Left), plot_area.Height);
            //印刷画面からラベル移動。
            if (CommandArg.GetInstance().CommandMode == CommandMode.printer)
            {
                WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].GetEventMenuMode();
                // In printer mode the four event items and their separator are hidden whatever the
                // pointer position.
                tsmiAddAnyEvent.Visible = false;
                tsmiEditAnyEvent.Visible = false;
                tsmiDeleteAnyEvent.Visible = false;
                tsmiDeleteAllAnyEvent.Visible = false;
                tsmiSeparator1.Visible = false;
            }
            // Over the Y-axis strip the event items are hidden, leaving the Y-axis, undo and
            // time-axis items.
            if (y_axis_area.Contains(clientScreenPoint))
            {
                tsmiAddAnyEvent.Visible = false;
                tsmiEditAnyEvent.Visible = false;
                tsmiDeleteAnyEvent.Visible = false;
                tsmiDeleteAllAnyEvent.Visible = false;
                tsmiSeparator1.Visible = false;
            }
            else
            {
                // The items are shown again only outside printer mode, so a menu hidden for
                // printing never reappears.
                if (CommandArg.GetInstance().CommandMode != CommandMode.printer)
                {
                    tsmiAddAnyEvent.Visible = true;
                    tsmiEditAnyEvent.Visible = true;
                    tsmiDeleteAnyEvent.Visible = true;
                    tsmiDeleteAllAnyEvent.Visible = true;
                    tsmiSeparator1.Visible = true;
                }
            }
        }

        /// <summary>
        /// メニューオープン時
        /// </summary>
        private void TsmiEventMenu_Opened(object sender, EventArgs e)
        {
            // Each item's Enabled state comes from the plot model's mode table, looked up on every
            // opening, so it matches the current cursor and event state.
            var ret = WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].GetEventMenuMode();
            this.tsmiAddAnyEvent.Enabled    = ret[AnyEventMode.Add];
            this.tsmiEditAnyEvent.Enabled   = ret[AnyEventMode.Edit];
            this.tsmiDeleteAnyEvent.Enabled = ret[AnyEventMode.Delete];
            this.tsmiDeleteAllAnyEvent.Enabled = ret[AnyEventMode.DeleteAll];
            //表示領域拡大の戻す判定
            this.TsmiUndoRectangle_check();
            //波形時間軸倍率メニュー表示データ更新
            this.TsmiWaveTimeAxis_check();
        }

        /// <summary>
        /// 表示領域拡大の戻すボタン有効判定
        /// </summary>
        private void TsmiUndoRectangle_check()
        {
            // Undo is offered when any horizontal or vertical axis reports a saved earlier range;
            // axes that are neither are ignored.
            bool res = false;
            foreach (Axis axis in WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].PlotModel.Axes)
            {
                if (axis != null)
                {
                    if (axis.IsHorizontal())
                    {
                        if (axis.ActualOldExist())
                        {
                            res = true;
                        }
                    }
                    else if (axis.IsVertical())
                    {
                        if (axis.ActualOldExist())
                        {
                            res = true;
                        }
                    }
                }
            }
            // With no such axis, such as on an empty Axes collection, the item is disabled.
            if (res)
            {
                this.tsmiUndoRectangleExpansion.Enabled = true;
            }
            else
            {
                this.tsmiUndoRectangleExpansion.Enabled = false;
            }
        }

        /// <summary>
        /// 波形表示倍率数値メニュー表示判定
        /// xメニュー
        /// 表示エリアに波形が表示されているか
        /// ・スペースを超えないか
        /// </summary>
        private void TsmiWaveTimeAxis_check()
        {
            // The view's first horizontal axis is fetched here too; the per-item checks in
            // TsmiWaveTimeAxis_check_sub look it up again themselves.
            var wModel = WaveViewerModel.GetInstance();
            var axis = plotView.Model.Axes.FirstOrDefault(x => x.IsHorizontal());
            AxisMode absoluteX = wModel.GetAbsoluteX(waveNo);
            AxisRelativeMode relativeX = wModel.GetRelativeX(waveNo);
            // The same MinInterval divides every item length below and, in the check routine, sets
            // the smallest division offered.
            double minInterval = WaveViewerModel.GetInstance().MinInterval;
            // In any other mode the designer texts are reloaded from resources, undoing numbers
            // written by an earlier opening in point format.
            ComponentResourceManager res = new ComponentResourceManager(typeof(WavePlotPanel));
            // On a relative axis in point format, each item text is replaced by its division
            // length divided by MinInterval, truncated to a whole number. Example: MinInterval 0.5
            // turns the 1min item into 120 and the 1s item into 2.
            if (absoluteX == AxisMode.Relative && relativeX == AxisRelativeMode.Minute)
            {
                tsmiWaveTimeAxis_500day.Text = ((long) (((double) 60 * 60 * 24 * 500) / minInterval)).ToString();
                tsmiWaveTimeAxis_200day.Text = ((long) (((double) 60 * 60 * 24 * 200) / minInterval)).ToString();
                tsmiWaveTimeAxis_100day.Text = ((long) (((double) 60 * 60 * 24 * 100) / minInterval)).ToString();
                tsmiWaveTimeAxis_50day.Text  = ((long) (((double) 60 * 60 * 24 *  50) / minInterval)).ToString();
                tsmiWaveTimeAxis_20day.Text  = ((long) (((double) 60 * 60 * 24 *  20) / minInterval)).ToString();
                tsmiWaveTimeAxis_10day.Text  = ((long) (((double) 60 * 60 * 24 *  10) / minInterval)).ToString();
                tsmiWaveTimeAxis_5day.Text   = ((long) (((double) 60 * 60 * 24 *   5) / minInterval)).ToString();
                tsmiWaveTimeAxis_2day.Text   = ((long) (((double) 60 * 60 * 24 *   2) / minInterval)).ToString();
                tsmiWaveTimeAxis_1day.Text   = ((long) (((double) 60 * 60 * 24 *   1) / minInterval)).ToString();
                tsmiWaveTimeAxis_12hour.Text = ((long) (((double) 60 * 60 * 12) / minInterval)).ToString();
                tsmiWaveTimeAxis_10hour.Text = ((long) (((double) 60 * 60 * 10) / minInterval)).ToString();
                tsmiWaveTimeAxis_5hour.Text  = ((long) (((double) 60 * 60 *  5) / minInterval)).ToString();
                tsmiWaveTimeAxis_2hour.Text  = ((long) (((double) 60 * 60 *  2) / minInterval)).ToString();
                tsmiWaveTimeAxis_1hour.Text  = ((long) (((double) 60 * 60 *  1) / minInterval)).ToString();
                tsmiWaveTimeAxis_30min.Text  = ((long) (((double) 60 * 30) / minInterval)).ToString();
                tsmiWaveTimeAxis_20min.Text  = ((long) (((double) 60 * 20) / minInterval)).ToString();
                tsmiWaveTimeAxis_10min.Text  = ((long) (((double) 60 * 10) / minInterval)).ToString();
                tsmiWaveTimeAxis_5min.Text   = ((long) (((double) 60 *  5) / minInterval)).ToString();
                tsmiWaveTimeAxis_2min.Text   = ((long) (((double) 60 *  2) / minInterval)).ToString();
                tsmiWaveTimeAxis_1min.Text   = ((long) (((double) 60 *  1) / minInterval)).ToString();
                tsmiWaveTimeAxis_30s.Text    = ((long) (((double) 30) / minInterval)).ToString();
                tsmiWaveTimeAxis_20s.Text    = ((long) (((double) 20) / minInterval)).ToString();
                tsmiWaveTimeAxis_10s.Text    = ((long) (((double) 10) / minInterval)).ToString();
                tsmiWaveTimeAxis_5s.Text     = ((long) (((double)  5) / minInterval)).ToString();
                tsmiWaveTimeAxis_2s.Text     = ((long) (((double)  2) / minInterval)).ToString();
                tsmiWaveTimeAxis_1s.Text     = ((long) (((double)  1) / minInterval)).ToString();
                // Sub-second items follow the same rule and can truncate to 0. With MinInterval
                // 0.001, the 500ms item reads 500, the 1ms item reads 1 and the 500us item reads
                // 0.
                tsmiWaveTimeAxis_500ms.Text  = ((long) (((double)0.5) / minInterval)).ToString();
                tsmiWaveTimeAxis_200ms.Text  = ((long) (((double)0.2) / minInterval)).ToString();
                tsmiWaveTimeAxis_100ms.Text  = ((long) (((double)0.1) / minInterval)).ToString();
                tsmiWaveTimeAxis_50ms.Text   = ((long) (((double)0.05) / minInterval)).ToString();
                tsmiWaveTimeAxis_20ms.Text   = ((long) (((double)0.02) / minInterval)).ToString();
                tsmiWaveTimeAxis_10ms.Text   = ((long) (((double)0.01) / minInterval)).ToString();
                tsmiWaveTimeAxis_5ms.Text    = ((long) (((double)0.005) / minInterval)).ToString();
                tsmiWaveTimeAxis_2ms.Text    = ((long) (((double)0.002) / minInterval)).ToString();
                tsmiWaveTimeAxis_1ms.Text    = ((long) (((double)0.001) / minInterval)).ToString();
                tsmiWaveTimeAxis_500us.Text  = ((long) (((double)0.0005) / minInterval)).ToString();
                tsmiWaveTimeAxis_200us.Text  = ((long) (((double)0.0002) / minInterval)).ToString();
                tsmiWaveTimeAxis_100us.Text  = ((long) (((double)0.0001) / minInterval)).ToString();
                tsmiWaveTimeAxis_50us.Text   = ((long) (((double)0.00005) / minInterval)).ToString();
                tsmiWaveTimeAxis_20us.Text   = ((long) (((double)0.00002) / minInterval)).ToString();
                tsmiWaveTimeAxis_10us.Text   = ((long) (((double)0.00001) / minInterval)).ToString();
                tsmiWaveTimeAxis_5us.Text    = ((long) (((double)0.000005) / minInterval)).ToString();
                tsmiWaveTimeAxis_2us.Text    = ((long) (((double)0.000002) / minInterval)).ToString();
                tsmiWaveTimeAxis_1us.Text    = ((long) (((double)0.000001) / minInterval)).ToString();
                tsmiWaveTimeAxis_500ns.Text  = ((long) (((double)0.0000005) / minInterval)).ToString();
                tsmiWaveTimeAxis_200ns.Text  = ((long) (((double)0.0000002) / minInterval)).ToString();
                tsmiWaveTimeAxis_100ns.Text  = ((long) (((double)0.0000001) / minInterval)).ToString();
                tsmiWaveTimeAxis_50ns.Text   = ((long) (((double)0.00000005) / minInterval)).ToString();
                tsmiWaveTimeAxis_20ns.Text   = ((long) (((double)0.00000002) / minInterval)).ToString();
                tsmiWaveTimeAxis_10ns.Text   = ((long) (((double)0.00000001) / minInterval)).ToString();
                tsmiWaveTimeAxis_5ns.Text    = ((long) (((double)0.000000005) / minInterval)).ToString();
                tsmiWaveTimeAxis_2ns.Text    = ((long) (((double)0.000000002) / minInterval)).ToString();
                tsmiWaveTimeAxis_1ns.Text    = ((long) (((double)0.000000001) / minInterval)).ToString();
            }
            else
            {
                //倍率値のメニュー表示非表示リセット
                res.ApplyResources(this.tsmiWaveTimeAxis_500day, "tsmiWaveTimeAxis_500day");
                // Each call reloads both the Text and the other resource properties of the item,
                // so the designer state replaces whatever an earlier opening wrote.
                res.ApplyResources(this.tsmiWaveTimeAxis_200day, "tsmiWaveTimeAxis_200day");
                res.ApplyResources(this.tsmiWaveTimeAxis_100day, "tsmiWaveTimeAxis_100day");
                res.ApplyResources(this.tsmiWaveTimeAxis_50day, "tsmiWaveTimeAxis_50day");
                res.ApplyResources(this.tsmiWaveTimeAxis_20day, "tsmiWaveTimeAxis_20day");
                res.ApplyResources(this.tsmiWaveTimeAxis_10day, "tsmiWaveTimeAxis_10day");
                res.ApplyResources(this.tsmiWaveTimeAxis_5day, "tsmiWaveTimeAxis_5day");
                res.ApplyResources(this.tsmiWaveTimeAxis_2day, "tsmiWaveTimeAxis_2day");
                res.ApplyResources(this.tsmiWaveTimeAxis_1day, "tsmiWaveTimeAxis_1day");
                res.ApplyResources(this.tsmiWaveTimeAxis_12hour, "tsmiWaveTimeAxis_12hour");
                res.ApplyResources(this.tsmiWaveTimeAxis_10hour, "tsmiWaveTimeAxis_10hour");
                res.ApplyResources(this.tsmiWaveTimeAxis_5hour, "tsmiWaveTimeAxis_5hour");
                res.ApplyResources(this.tsmiWaveTimeAxis_2hour, "tsmiWaveTimeAxis_2hour");
                res.ApplyResources(this.tsmiWaveTimeAxis_1hour, "tsmiWaveTimeAxis_1hour");
                res.ApplyResources(this.tsmiWaveTimeAxis_30min, "tsmiWaveTimeAxis_30min");
                res.ApplyResources(this.tsmiWaveTimeAxis_20min, "tsmiWaveTimeAxis_20min");
                res.ApplyResources(this.tsmiWaveTimeAxis_10min, "tsmiWaveTimeAxis_10min");
                res.ApplyResources(this.tsmiWaveTimeAxis_5min, "tsmiWaveTimeAxis_5min");
                res.ApplyResources(this.tsmiWaveTimeAxis_2min, "tsmiWaveTimeAxis_2min");
                res.ApplyResources(this.tsmiWaveTimeAxis_1min, "tsmiWaveTimeAxis_1min");
                res.ApplyResources(this.tsmiWaveTimeAxis_30s, "tsmiWaveTimeAxis_30s");
                res.ApplyResources(this.tsmiWaveTimeAxis_20s, "tsmiWaveTimeAxis_20s");
                res.ApplyResources(this.tsmiWaveTimeAxis_10s, "tsmiWaveTimeAxis_10s");
                res.ApplyResources(this.tsmiWaveTimeAxis_5s, "tsmiWaveTimeAxis_5s");
                res.ApplyResources(this.tsmiWaveTimeAxis_2s, "tsmiWaveTimeAxis_2s");
                res.ApplyResources(this.tsmiWaveTimeAxis_1s, "tsmiWaveTimeAxis_1s");
                res.ApplyResources(this.tsmiWaveTimeAxis_500ms, "tsmiWaveTimeAxis_500ms");
                res.ApplyResources(this.tsmiWaveTimeAxis_200ms, "tsmiWaveTimeAxis_200ms");
                res.ApplyResources(this.tsmiWaveTimeAxis_100ms, "tsmiWaveTimeAxis_100ms");
                res.ApplyResources(this.tsmiWaveTimeAxis_50ms, "tsmiWaveTimeAxis_50ms");
                res.ApplyResources(this.tsmiWaveTimeAxis_20ms, "tsmiWaveTimeAxis_20ms");
                res.ApplyResources(this.tsmiWaveTimeAxis_10ms, "tsmiWaveTimeAxis_10ms");
                res.ApplyResources(this.tsmiWaveTimeAxis_5ms, "tsmiWaveTimeAxis_5ms");
                res.ApplyResources(this.tsmiWaveTimeAxis_2ms, "tsmiWaveTimeAxis_2ms");
                res.ApplyResources(this.tsmiWaveTimeAxis_1ms, "tsmiWaveTimeAxis_1ms");
                res.ApplyResources(this.tsmiWaveTimeAxis_500us, "tsmiWaveTimeAxis_500us");
                res.ApplyResources(this.tsmiWaveTimeAxis_200us, "tsmiWaveTimeAxis_200us");
                res.ApplyResources(this.tsmiWaveTimeAxis_100us, "tsmiWaveTimeAxis_100us");
                res.ApplyResources(this.tsmiWaveTimeAxis_50us, "tsmiWaveTimeAxis_50us");
                res.ApplyResources(this.tsmiWaveTimeAxis_20us, "tsmiWaveTimeAxis_20us");
                res.ApplyResources(this.tsmiWaveTimeAxis_10us, "tsmiWaveTimeAxis_10us");
                res.ApplyResources(this.tsmiWaveTimeAxis_5us, "tsmiWaveTimeAxis_5us");
                res.ApplyResources(this.tsmiWaveTimeAxis_2us, "tsmiWaveTimeAxis_2us");
                res.ApplyResources(this.tsmiWaveTimeAxis_1us, "tsmiWaveTimeAxis_1us");
                res.ApplyResources(this.tsmiWaveTimeAxis_500ns, "tsmiWaveTimeAxis_500ns");
                res.ApplyResources(this.tsmiWaveTimeAxis_200ns, "tsmiWaveTimeAxis_200ns");
                res.ApplyResources(this.tsmiWaveTimeAxis_100ns, "tsmiWaveTimeAxis_100ns");
                res.ApplyResources(this.tsmiWaveTimeAxis_50ns, "tsmiWaveTimeAxis_50ns");
                res.ApplyResources(this.tsmiWaveTimeAxis_20ns, "tsmiWaveTimeAxis_20ns");
                res.ApplyResources(this.tsmiWaveTimeAxis_10ns, "tsmiWaveTimeAxis_10ns");
                res.ApplyResources(this.tsmiWaveTimeAxis_5ns, "tsmiWaveTimeAxis_5ns");
                res.ApplyResources(this.tsmiWaveTimeAxis_2ns, "tsmiWaveTimeAxis_2ns");
                res.ApplyResources(this.tsmiWaveTimeAxis_1ns, "tsmiWaveTimeAxis_1ns");
            }
            // Visibility is decided in every mode, after the texts are set. Each item passes its
            // division length in seconds, the same value its click handler sends.
            this.tsmiWaveTimeAxis_500day.Visible = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 24 * 500);
            this.tsmiWaveTimeAxis_200day.Visible = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 24 * 200);
            this.tsmiWaveTimeAxis_100day.Visible = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 24 * 100);
            this.tsmiWaveTimeAxis_50day.Visible  = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 24 *  50);
            this.tsmiWaveTimeAxis_20day.Visible  = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 24 *  20);
            this.tsmiWaveTimeAxis_10day.Visible  = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 24 *  10);
            this.tsmiWaveTimeAxis_5day.Visible   = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 24 *   5);
            this.tsmiWaveTimeAxis_2day.Visible   = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 24 *   2);
            this.tsmiWaveTimeAxis_1day.Visible   = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 24 *   1);
            this.tsmiWaveTimeAxis_12hour.Visible = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 12);
            this.tsmiWaveTimeAxis_10hour.Visible = TsmiWaveTimeAxis_check_sub((double)60 * 60 * 10);
            this.tsmiWaveTimeAxis_5hour.Visible  = TsmiWaveTimeAxis_check_sub((double)60 * 60 *  5);
            this.tsmiWaveTimeAxis_2hour.Visible  = TsmiWaveTimeAxis_check_sub((double)60 * 60 *  2);
            this.tsmiWaveTimeAxis_1hour.Visible  = TsmiWaveTimeAxis_check_sub((double)60 * 60 *  1);
            this.tsmiWaveTimeAxis_30min.Visible  = TsmiWaveTimeAxis_check_sub((double)60 * 30);
            this.tsmiWaveTimeAxis_20min.Visible  = TsmiWaveTimeAxis_check_sub((double)60 * 20);
            this.tsmiWaveTimeAxis_10min.Visible  = TsmiWaveTimeAxis_check_sub((double)60 * 10);
            this.tsmiWaveTimeAxis_5min.Visible   = TsmiWaveTimeAxis_check_sub((double)60 *  5);
            this.tsmiWaveTimeAxis_2min.Visible   = TsmiWaveTimeAxis_check_sub((double)60 *  2);
            this.tsmiWaveTimeAxis_1min.Visible   = TsmiWaveTimeAxis_check_sub((double)60 *  1);
            this.tsmiWaveTimeAxis_30s.Visible    = TsmiWaveTimeAxis_check_sub((double)30 *  1);
            this.tsmiWaveTimeAxis_20s.Visible    = TsmiWaveTimeAxis_check_sub((double)20 *  1);
            this.tsmiWaveTimeAxis_10s.Visible    = TsmiWaveTimeAxis_check_sub((double)10 *  1);
            this.tsmiWaveTimeAxis_5s.Visible     = TsmiWaveTimeAxis_check_sub((double) 5 *  1);
            this.tsmiWaveTimeAxis_2s.Visible     = TsmiWaveTimeAxis_check_sub((double) 2 *  1);
            this.tsmiWaveTimeAxis_1s.Visible     = TsmiWaveTimeAxis_check_sub((double) 1 *  1);
            this.tsmiWaveTimeAxis_500ms.Visible  = TsmiWaveTimeAxis_check_sub((double)0.5 *  1);
            this.tsmiWaveTimeAxis_200ms.Visible  = TsmiWaveTimeAxis_check_sub((double)0.2 *  1);
            this.tsmiWaveTimeAxis_100ms.Visible  = TsmiWaveTimeAxis_check_sub((double)0.1 *  1);
            this.tsmiWaveTimeAxis_50ms.Visible   = TsmiWaveTimeAxis_check_sub((double) 0.05 *  1);
            this.tsmiWaveTimeAxis_20ms.Visible   = TsmiWaveTimeAxis_check_sub((double) 0.02 *  1);
            this.tsmiWaveTimeAxis_10ms.Visible   = TsmiWaveTimeAxis_check_sub((double) 0.01 *  1);
            this.tsmiWaveTimeAxis_5ms.Visible    = TsmiWaveTimeAxis_check_sub((double) 0.005 *  1);
            this.tsmiWaveTimeAxis_2ms.Visible    = TsmiWaveTimeAxis_check_sub((double) 0.002 *  1);
            this.tsmiWaveTimeAxis_1ms.Visible    = TsmiWaveTimeAxis_check_sub((double) 0.001 *  1);
            this.tsmiWaveTimeAxis_500us.Visible  = TsmiWaveTimeAxis_check_sub((double) 0.0005 * 1);
            this.tsmiWaveTimeAxis_200us.Visible  = TsmiWaveTimeAxis_check_sub((double) 0.0002 * 1);
            this.tsmiWaveTimeAxis_100us.Visible  = TsmiWaveTimeAxis_check_sub((double) 0.0001 * 1);
            this.tsmiWaveTimeAxis_50us.Visible   = TsmiWaveTimeAxis_check_sub((double) 0.00005 * 1);
            this.tsmiWaveTimeAxis_20us.Visible   = TsmiWaveTimeAxis_check_sub((double) 0.00002 * 1);
            this.tsmiWaveTimeAxis_10us.Visible   = TsmiWaveTimeAxis_check_sub((double) 0.00001 * 1);
            this.tsmiWaveTimeAxis_5us.Visible    = TsmiWaveTimeAxis_check_sub((double)0.000005 * 1);
            this.tsmiWaveTimeAxis_2us.Visible    = TsmiWaveTimeAxis_check_sub((double)0.000002 * 1);
            this.tsmiWaveTimeAxis_1us.Visible    = TsmiWaveTimeAxis_check_sub((double)0.000001 * 1);
            this.tsmiWaveTimeAxis_500ns.Visible  = TsmiWaveTimeAxis_check_sub((double)0.0000005 * 1);
            this.tsmiWaveTimeAxis_200ns.Visible  = TsmiWaveTimeAxis_check_sub((double)0.0000002 * 1);
            this.tsmiWaveTimeAxis_100ns.Visible  = TsmiWaveTimeAxis_check_sub((double)0.0000001 * 1);
            this.tsmiWaveTimeAxis_50ns.Visible   = TsmiWaveTimeAxis_check_sub((double)0.00000005 * 1);
            this.tsmiWaveTimeAxis_20ns.Visible   = TsmiWaveTimeAxis_check_sub((double)0.00000002 * 1);
            this.tsmiWaveTimeAxis_10ns.Visible   = TsmiWaveTimeAxis_check_sub((double)0.00000001 * 1);
            this.tsmiWaveTimeAxis_5ns.Visible    = TsmiWaveTimeAxis_check_sub((double)0.000000005 * 1);
            this.tsmiWaveTimeAxis_2ns.Visible    = TsmiWaveTimeAxis_check_sub((double)0.000000002 * 1);
            this.tsmiWaveTimeAxis_1ns.Visible    = TsmiWaveTimeAxis_check_sub((double)0.000000001 * 1);
        }

        /// <summary>
        /// 波形時間軸倍率用判定サブルーチン
        /// </summary>
        /// <param name="timeDiv">設定時間/DIV</param>
        /// <returns></returns>
        private bool TsmiWaveTimeAxis_check_sub(double timeDiv)
        {
            // Called once per menu item; it looks up the model and axis again each time and needs
            // plotView.Model to have a horizontal axis.
            var wModel = WaveViewerModel.GetInstance();
            var axis = plotView.Model.Axes.FirstOrDefault(x => x.IsHorizontal());
            AxisMode absoluteX = wModel.GetAbsoluteX(waveNo);
            // Both values are in seconds by the time they are compared with timeDiv.
            double xAxis_Min = 0;
            double xAxis_Range = 0;
            // Date axes hold OADate values in days, so the span is multiplied by 86400. A 0.5-day
            // span becomes 43200 seconds.
            if (absoluteX == AxisMode.Date)
            {
                xAxis_Min = axis.AbsoluteMinimum;
                xAxis_Range = (axis.AbsoluteMaximum - xAxis_Min) * ((double)60 * 60 * 24);
            }
            else
            {
                xAxis_Min = axis.AbsoluteMinimum;
                // Other modes already use seconds on the axis, so the span is used as is.
                xAxis_Range = (axis.AbsoluteMaximum - xAxis_Min);
            }
            //測定データの最小時間が10/DIV以下、横軸時間が1/DIV範囲以上取得できない場合は非表示に設定する
            if ((WaveViewerModel.GetInstance().MinInterval * 10 > timeDiv) ||
                (xAxis_Range * 1 < timeDiv))
            {
                // An item is hidden when the division is shorter than 10 sample intervals or
                // longer than the whole data span. With MinInterval 0.001, the 5ms item is hidden
                // because 0.01 > 0.005, and with a 3600 s span the 2hour item is hidden because
                // 3600 < 7200.
                return false;
            }
            return true;
        }

        /// <summary>
        /// どのボタンかで波形イベント用と用途事項メニューを分ける
        /// </summary>
        private void TsmiAddAnyEvent_Click(object sender, EventArgs e)
        {
            // Menu handlers act only on the plot model for this panel's wave; the enabled state
            // set in TsmiEventMenu_Opened decides which of them can be clicked.
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].AddAnyEvent();
        }
        private void TsmiEditAnyEvent_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].EditAnyEvent();
        }
        private void TsmiDeleteAnyEvent_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].DeleteAnyEvent();
        }
        private void TsmiDeleteAllAnyEvent_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].DeleteAllAnyEvent();
        }
        /// <summary>
        /// Opens the Y-axis settings through the plot model; the menu item stays available in every
        /// mode, including printer mode.
        /// </summary>
        private void TsmiDisplayYaxisSetting_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].DisplayYaxisSettingEvent();
        }
        private void TsmiUndoRectangleExpansion_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].UndoRectangleExpansion();
        }
        private void TsmiWaveTimeAxisMagPlus_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMagPlus();
        }
        private void TsmiWaveTimeAxisMagMinus_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMagMinus();
        }

        /// <summary>
        /// The toolbar buttons call the same model methods as the plus and minus menu items, so
        /// both paths zoom the same way.
        /// </summary>
        private void BtnTimeAxisMagPlus_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMagPlus();
        }

        private void BtnTimeAxisMagMinus_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMagMinus();
        }

        /// <summary>
        /// Whole view is handled separately by the model; it has no division value and is always
        /// visible.
        /// </summary>
        private void TsmiWaveTimeAxis_Whole_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Whole();
        }
        /// <summary>
        /// Each fixed-scale handler sends its division length in seconds: 500 days is 60×60×24×500
        /// = 43,200,000.
        /// </summary>
        private void TsmiWaveTimeAxis_500day_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 24 * 500);
        }
        private void TsmiWaveTimeAxis_200day_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 24 * 200);
        }
        private void TsmiWaveTimeAxis_100day_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 24 * 100);
        }
        private void TsmiWaveTimeAxis_50day_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 24 *  50);
        }
        private void TsmiWaveTimeAxis_20day_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 24 *  20);
        }
        private void TsmiWaveTimeAxis_10day_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 24 *  10);
        }
        private void TsmiWaveTimeAxis_5day_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 24 *   5);
        }
        private void TsmiWaveTimeAxis_2day_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 24 *   2);
        }
        private void TsmiWaveTimeAxis_1day_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 24 *   1);
        }
        /// <summary>
        /// Hour items use 3600 s per hour, so 12hour sends 43,200.
        /// </summary>
        private void TsmiWaveTimeAxis_12hour_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 12);
        }
        private void TsmiWaveTimeAxis_10hour_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 * 10);
        }
        private void TsmiWaveTimeAxis_5hour_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 *  5);
        }
        private void TsmiWaveTimeAxis_2hour_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 *  2);
        }
        private void TsmiWaveTimeAxis_1hour_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 60 *  1);
        }
        /// <summary>
        /// Minute items use 60 s per minute, so 30min sends 1,800.
        /// </summary>
        private void TsmiWaveTimeAxis_30min_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 30);
        }
        private void TsmiWaveTimeAxis_20min_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 20);
        }
        private void TsmiWaveTimeAxis_10min_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 * 10);
        }
        private void TsmiWaveTimeAxis_5min_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 *  5);
        }
        private void TsmiWaveTimeAxis_2min_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 *  2);
        }
        private void TsmiWaveTimeAxis_1min_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)60 *  1);
        }
        /// <summary>
        /// Second items send the plain count, such as 30 for 30s.
        /// </summary>
        private void TsmiWaveTimeAxis_30s_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)30 *  1);
        }
        private void TsmiWaveTimeAxis_20s_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)20 *  1);
        }
        private void TsmiWaveTimeAxis_10s_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)10 *  1);
        }
        private void TsmiWaveTimeAxis_5s_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 5 *  1);
        }
        private void TsmiWaveTimeAxis_2s_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 2 *  1);
        }
        private void TsmiWaveTimeAxis_1s_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 1 *  1);
        }
        /// <summary>
        /// Sub-second items send decimal fractions of a second: 500 ms is 0.5 and 1 ms is 0.001.
        /// </summary>
        private void TsmiWaveTimeAxis_500ms_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)0.5 *  1);
        }
        private void TsmiWaveTimeAxis_200ms_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)0.2 *  1);
        }
        private void TsmiWaveTimeAxis_100ms_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double)0.1 *  1);
        }
        private void TsmiWaveTimeAxis_50ms_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.05 *  1);
        }
        private void TsmiWaveTimeAxis_20ms_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.02 *  1);
        }
        private void TsmiWaveTimeAxis_10ms_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.01 *  1);
        }
        private void TsmiWaveTimeAxis_5ms_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.005 *  1);
        }
        private void TsmiWaveTimeAxis_2ms_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.002 *  1);
        }
        private void TsmiWaveTimeAxis_1ms_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.001 *  1);
        }
        /// <summary>
        /// Microsecond items continue the same decimal scale, so 500 us is 0.0005 s.
        /// </summary>
        private void TsmiWaveTimeAxis_500us_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.0005 *  1);
        }
        private void TsmiWaveTimeAxis_200us_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.0002 *  1);
        }
        private void TsmiWaveTimeAxis_100us_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.0001 *  1);
        }
        private void TsmiWaveTimeAxis_50us_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.00005 *  1);
        }
        private void TsmiWaveTimeAxis_20us_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.00002 *  1);
        }
        private void TsmiWaveTimeAxis_10us_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.00001 *  1);
        }
        private void TsmiWaveTimeAxis_5us_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.000005 *  1);
        }
        private void TsmiWaveTimeAxis_2us_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.000002 *  1);
        }
        private void TsmiWaveTimeAxis_1us_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.000001 *  1);
        }
        /// <summary>
        /// Nanosecond items are the smallest divisions; 500 ns is 0.0000005 s and 1 ns is
        /// 0.000000001 s.
        /// </summary>
        private void TsmiWaveTimeAxis_500ns_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.0000005 *  1);
        }
        private void TsmiWaveTimeAxis_200ns_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.0000002 *  1);
        }
        private void TsmiWaveTimeAxis_100ns_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.0000001 *  1);
        }
        private void TsmiWaveTimeAxis_50ns_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.00000005 *  1);
        }
        private void TsmiWaveTimeAxis_20ns_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.00000002 *  1);
        }
        private void TsmiWaveTimeAxis_10ns_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.00000001 *  1);
        }
        private void TsmiWaveTimeAxis_5ns_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.000000005 *  1);
        }
        private void TsmiWaveTimeAxis_2ns_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.000000002 *  1);
        }
        /// <summary>
        /// The smallest item; with the check routine's ten-interval rule it is visible only when
        /// MinInterval is no more than 0.0000000001 s.
        /// </summary>
        private void TsmiWaveTimeAxis_1ns_Click(object sender, EventArgs e)
        {
            WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].WaveTimeAxisMag_Set((double) 0.000000001 *  1);
        }
        #endregion プロットビュー
    }
}
