/*
 * Lets the user shift and scale the Y axes of an OxyPlot chart by dragging and wheeling on a strip
 * of bars, one bar per entry in AxisZoomControls, drawn on pnlBar and scrolled sideways by scrBar.
 * Each bar shows where the axis's original range (OrgMin..OrgMax) falls inside its current window
 * (CurMin..CurMax). Dragging, the wheel, reset and alignment change CurMin/CurMax of the bars
 * whose indexes are keys in barSelect, and UpdateMinMax copies those values onto the Model axes
 * with a matching Key. Callers must fill AxisZoomControls and Model before the form loads and
 * before any edit. In wave-viewer mode the constructor pauses the viewer's automatic Y reset, and
 * closing restores it only if no axis was changed.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using OxyPlot;
using OxyPlot.Axes;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip;

namespace BRILAVEL.GENNECT.One.TimeSeries.View {
    public partial class FormChannelPosAdjustment : Form {
        #region "定数"

        /// <summary>グラフ部の棒幅</summary>
        private const int BAR_WIDTH = 32;
        /// <summary>グラフの棒の間隔</summary>
        private const int BAR_SPACE = 1;

        #endregion

        #region "プロパティ"

        /// <summary>軸ID/棒の位置</summary>
        private Dictionary<int, bool> barSelect = new Dictionary<int, bool>() { };
        /// <summary>軸EDIT部の選択状態</summary>
        public List<AxisZoomControl> AxisZoomControls { get; set; } = new List<AxisZoomControl>();

        /// <summary>マウスクリック位置</summary>
        private Point mClickPos;
        /// <summary>
        /// Where the left button went down; the drag moves mClickPos along, so MouseUp compares
        /// with this to tell a click from a drag.
        /// </summary>
        private Point mDownPos;
        /// <summary>
        /// Bar index pressed while multi-select is on, or -1 when the press hit no bar; MouseUp
        /// reads it to complete a pending deselect.
        /// </summary>
        private int mMouseSelectIndex;
        /// <summary>ツールチップ</summary>
        private CustomToolTip barToolTip = new CustomToolTip();

        /// <summary>チャートモデル</summary>
        public PlotModel Model { get; set; }

        /// <summary>選択前に波形ビューワが軸自動調整状態だったかのフラグ</summary>
        private bool mOldNeedResetAxisY;

        #endregion

        #region "初期化処理"

        /// <summary>
        /// プロパティ画面のコンストラクタ
        /// </summary>
        public FormChannelPosAdjustment() {
            InitializeComponent();

            //イベントを登録
            this.FormClosing += FormChannelPosAdjustment_FormClosing;
            pnlBar.MouseWheel += new System.Windows.Forms.MouseEventHandler(this.PnlBar_MouseWheel);

            // TooltipのTagにはその時に表示しているBarのIndexを記録しておく
            barToolTip.Tag = 0;

            //グラフの自動軸調整のチェックボックスチェックをいったん外して、以降の処理に備える
            if (CommandArg.GetInstance().CommandMode == CommandMode.WaveViewer
                && WaveViewerModel.GetInstance() != null
                && WaveViewerModel.GetInstance().WaveViewerPlotModels != null
                && WaveViewerModel.GetInstance().WaveViewerPlotModels.ContainsKey(WaveViewerModel.GetInstance().CurrentWaveNo)
                && WaveViewerModel.GetInstance().WaveViewerPlotModels[WaveViewerModel.GetInstance().CurrentWaveNo] != null) {
                WaveViewerPlotModel plotModel = WaveViewerModel.GetInstance().WaveViewerPlotModels[WaveViewerModel.GetInstance().CurrentWaveNo];

                // The auto-reset flag is saved before it is stopped so FormClosing can decide
                // whether to restore it; outside this branch mOldNeedResetAxisY stays false, so
                // closing restores nothing.
                mOldNeedResetAxisY = plotModel.GetResetAxisY();
                plotModel.RequestStopResetAxisY();
            }
        }

        #endregion

        #region "Mouse Wheel操作"

        /// <summary>
        /// MOUSEWheel操作
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PnlBar_MouseWheel(object sender, System.Windows.Forms.MouseEventArgs e) {

            // The wheel acts only on selected bars; in single-select mode hovering selects, so
            // this is usually the bar under the cursor.
            if (this.barSelect.Count == 0) {
                return;
            }
            this.BarZoom(e.Delta);
        }

        /// <summary>
        /// Each wheel event moves both ends by a tenth of the original span, whatever the size of
        /// delta. For example, with Org 0..10 and Cur 0..10, a positive delta gives 1..9 and the
        /// original range fills more of the axis; a negative delta gives -1..11.
        /// </summary>
        private void BarZoom(int delta) {
            foreach (var axisNo in this.barSelect) {
                AxisZoomControl z = this.AxisZoomControls[axisNo.Key];
                double unit = (z.OrgMax - z.OrgMin) * 0.1;

                double min = z.CurMin;
                double max = z.CurMax;
                if (delta < 0) {
                    min -= unit;
                    max += unit;
                }
                else {
                    min += unit;
                    max -= unit;
                }

                //開始値が終了値より大きくなるなら何もしない
                if (min >= max) {
                    continue;
                }

                z.CurMin = min;
                z.CurMax = max;
            }
            using (System.Drawing.Graphics g = this.pnlBar.CreateGraphics()) {
                RedrawBar(g);
            }
            // Zoom, drag, reset and alignment all end here, so the chart follows every edit at
            // once.
            UpdateMinMax();
        }
        #endregion

        #region "Windows画面制御"

        /// <summary>
        /// Form Load
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormChannelPosAdjustment_Load(object sender, EventArgs e) {
            // AxisZoomControls must already be filled by the caller at this point, or the strip
            // stays unsized until the next Resize.
            this.ResizeBarPanel();
        }

        /// <summary>
        /// Form Resize
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormChannelPosAdjustment_Resize(object sender, EventArgs e) {
            this.ResizeBarPanel();
        }

        private void FormChannelPosAdjustment_FormClosing(object sender, FormClosingEventArgs e) {
            //波形ビューワの自動軸調整状態を復活させて、終了
            if (CommandArg.GetInstance().CommandMode == CommandMode.WaveViewer
                && WaveViewerModel.GetInstance() != null
                && WaveViewerModel.GetInstance().WaveViewerPlotModels != null
                && WaveViewerModel.GetInstance().WaveViewerPlotModels.ContainsKey(WaveViewerModel.GetInstance().CurrentWaveNo)
                && WaveViewerModel.GetInstance().WaveViewerPlotModels[WaveViewerModel.GetInstance().CurrentWaveNo] != null) {
                WaveViewerPlotModel plotModel = WaveViewerModel.GetInstance().WaveViewerPlotModels[WaveViewerModel.GetInstance().CurrentWaveNo];
                // 軸調整を行った場合は自動軸調整状態を元に戻さない
                if (!this.IsAxisZoomControlChanged() && mOldNeedResetAxisY) {
                    // Auto-reset is turned back on only if it was on when the form opened and
                    // every bar still has CurMin/CurMax equal to OrgMin/OrgMax; otherwise it would
                    // overwrite the positions the user just set.
                    plotModel.RequestResetAxisY();
                }
            }
        }
        #endregion

        #region "折れ線描画"

        /// <summary>
        /// BarPanelのサイズを調整する
        /// </summary>
        private void ResizeBarPanel() {

            // Each bar takes BAR_WIDTH plus BAR_SPACE on both sides, a 34 px stride, so 10 bars
            // make pnlBar 340 px wide; the scroll range below depends on this width, so it is set
            // first.
            if (this.AxisZoomControls.Count == 0) {
                return;
            }

            // X位置計算
            pnlBar.Width = (this.AxisZoomControls.Count) * (BAR_WIDTH + (BAR_SPACE * 2));

            // 垂直スクールバー
            this.InitializeVerticalScrollBar();

            using (Graphics g = this.pnlBar.CreateGraphics()) {
                RedrawBar(g);
            }
        }

        /// <summary>
        /// pnlBar(バー部) Paint
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PnlBar_Paint(object sender, System.Windows.Forms.PaintEventArgs e) {
            this.RedrawBar(e.Graphics);
        }

        /// <summary>
        /// バーの描画
        /// </summary>
        /// <param name="graphics"></param>
        private void RedrawBar(Graphics graphics) {
            try {
                // A Bitmap cannot be created with a zero width or height, so a collapsed panel is
                // not drawn at all.
                if (this.pnlBar == null || this.pnlBar.Width <= 0 || this.pnlBar.Height <= 0) {
                    return;
                }

                // All bars are drawn into an off-screen bitmap and copied in one DrawImage, so a
                // drag repaint does not flicker bar by bar.
                using (Bitmap mem = new Bitmap(this.pnlBar.Width, this.pnlBar.Height)) {
                    using (Graphics memG = Graphics.FromImage(mem)) {
                        memG.FillRectangle(SystemBrushes.Control, this.pnlBar.ClientRectangle);

                        for (int cnt = 0; cnt < this.AxisZoomControls.Count; cnt++) {
                            // フォーカスあり
                            bool focus = this.barSelect.ContainsKey(cnt);
                            this.DrawBar(memG, cnt, this.AxisZoomControls[cnt], focus, false);
                        }
                    }
                    graphics.DrawImage(mem, new Point(0, 0));
                }
            }
            catch {
            }
        }

        /// <summary>
        /// Bar n starts at n*34+1 and is 33 px wide, leaving a 1 px gap to the next bar; bar 2, for
        /// example, spans X 69..101, and Y insets 1 px top and bottom.
        /// </summary>
        private Rectangle GetBarRect(int bar_no) {
            Rectangle ret = new Rectangle() {
                X = bar_no * (BAR_WIDTH + (BAR_SPACE * 2)) + 1,
                Y = 1,
                Height = this.pnlBar.Height - 2,
                Width = (BAR_WIDTH + 1),
            };
            return ret;
        }

        /// <summary>
        /// The center is the point where the tooltip is anchored in PnlBar_MouseMove.
        /// </summary>
        private Point GetBarCenter(int bar_no) {
            Rectangle rect = this.GetBarRect(bar_no);
            return new Point {
                X = rect.X + rect.Width / 2,
                Y = rect.Y + rect.Height / 2,
            };
        }

        /// <summary>
        /// 表示エリアの移動
        /// </summary>
        /// <param name="graphics"></param>
        /// <param name="delta"></param>
        private void DragBar(Graphics graphics, int delta) {
            // Moves each selected bar by delta pixels, converted to axis units with that bar's own
            // scale, and draws it over what RedrawBar just painted.
            foreach (KeyValuePair<int, bool> a in this.barSelect) {
                Rectangle rect = this.GetBarRect(a.Key);
                AxisZoomControl z = this.AxisZoomControls[a.Key];
                double zoom_orgLength = z.OrgMax - z.OrgMin;
                double zoom_curLength = z.CurMax - z.CurMin;
                // This reduces to rect.Height / curLength, the pixels per axis unit of the current
                // window, matching DrawBar.
                double pix2val_rate = (zoom_orgLength / zoom_curLength) * (rect.Height / (double)zoom_orgLength);
                // A downward drag (positive delta) raises the window, so the original range is
                // drawn lower: with 10 px per unit, dragging 20 px down turns Cur 0..10 into 2..12
                // and moves the colored block down by 20 px.
                z.CurMin += delta / pix2val_rate;
                z.CurMax += delta / pix2val_rate;
                this.DrawBar(graphics, a.Key, z, true, true);
            }
            UpdateMinMax();
        }

        /// <summary>
        /// バーを表示する
        /// </summary>
        /// <param name="g"></param>
        private void DrawBar(Graphics g, int no, AxisZoomControl axisZoomControl, bool focus, bool bar_edge_only) {
            // The colored block is the original range mapped into the current window, with larger
            // values drawn higher; the rest of the bar is background.
            Rectangle rect = this.GetBarRect(no);
            double zoom_orgLength = axisZoomControl.OrgMax - axisZoomControl.OrgMin;
            double zoom_curLength = axisZoomControl.CurMax - axisZoomControl.CurMin;
            g.FillRectangle(SystemBrushes.Control, rect);

            //-- 波形高を計算する
            Rectangle r = rect;
            double pix2val_rate = (zoom_orgLength / zoom_curLength) * (rect.Height / (double)zoom_orgLength);
            r.Height = (int)(zoom_orgLength * pix2val_rate);
            // Example with rect.Height 100 and Org 0..10: for Cur 0..10 the rate is 10, the block
            // height 100 and Y = 100-0-100+1 = 1, so it fills the bar; for Cur -1..11 the rate is
            // about 8.33, the height 83 and Y = 100-8-83+1 = 10.
            r.Y = rect.Height - (int)((axisZoomControl.OrgMin - axisZoomControl.CurMin) * pix2val_rate) - r.Height + 1;

            // In a normal redraw the fill is clipped to the bar rectangle so a block that extends
            // past the window does not spill into neighboring bars; the drag path draws without a
            // clip.
            if (!bar_edge_only) {
                g.SetClip(rect);
                using (Brush bru = new System.Drawing.SolidBrush(axisZoomControl.Color)) {
                    g.FillRectangle(bru, r);
                }
                g.ResetClip();
            }
            else {
                using (Brush bru = new System.Drawing.SolidBrush(axisZoomControl.Color)) {
                g.FillRectangle(bru, r);
                }

            }

            if (focus) {
                // A 3 px pen draws centered on its line, so the rectangle is grown by 1 and then
                // trimmed to keep the aqua frame around the bar.
                rect.Inflate(1, 1);
                rect.Width -= 2;
                rect.Height -= 1; //--境界線が太いので正しく計算させるために１つ減らす
                using (System.Drawing.Pen pen = new Pen(Color.Aqua, 3)) {
                    g.DrawRectangle(pen, rect);
                }
            }
        }

        /// <summary>
        /// Maps an X offset on pnlBar to a bar number by the 34 px stride, for example X 75 gives
        /// bar 2, and returns -1 past the last bar.
        /// </summary>
        private int GetIndex(Point point) {
            int launcher_no = point.X / (BAR_WIDTH + (BAR_SPACE * 2));
            if (launcher_no >= this.AxisZoomControls.Count) {
                launcher_no = -1;
            }
            return launcher_no;
        }

        /// <summary>
        /// Does three jobs on each move: keeps the tooltip on the hovered bar, drags the selected
        /// bars while the button is held, and in single-select mode makes the hovered bar the only
        /// selection.
        /// </summary>
        private void PnlBar_MouseMove(object sender, MouseEventArgs e) {
            int index = this.GetIndex(e.Location);

            {//--Bar上にマウスがあるならBarのUIを表示する
                if (index >= 0) {
                    Point center = GetBarCenter(index);
                    // Tag starts at 0 in the constructor, so the (int) cast below is valid even
                    // before the first Show.
                    if (!barToolTip.Visible) {
                        string text = this.GetToolTipText(index);
                        Point p = this.pnlBar.PointToScreen(center);
                        this.barToolTip.Text = text;
                        barToolTip.LocationX = p.X;
                        barToolTip.LocationY = p.Y;
                        this.barToolTip.Tag = index;
                        this.barToolTip.Show(this.pnlBar);
                    }
                    else if ((int)this.barToolTip.Tag != index) {
                        // The tooltip is already shown, so only its text, position and Tag are
                        // updated when the cursor reaches another bar.
                        string text = this.GetToolTipText(index);
                        Point p = this.pnlBar.PointToScreen(center);
                        this.barToolTip.Text = text;
                        barToolTip.LocationX = p.X;
                        barToolTip.LocationY = p.Y;
                        this.barToolTip.Tag = index;
                    }
                }
                else {
                    if (barToolTip.Visible) {
                        this.barToolTip.Hide();
                    }
                }
            }

            // Capture is set only on a left MouseDown, so this branch runs only during a
            // left-button drag.
            if (this.pnlBar.Capture) {//--ドラッグ中なら表示範囲をドラッグ移動する
                if (this.barSelect.Count > 0) {
                    using (System.Drawing.Graphics g = this.pnlBar.CreateGraphics()) {
                        this.RedrawBar(g);
                        this.DragBar(g, e.Y - this.mClickPos.Y);
                    }
                    // The last position is stored after each step, so each delta is measured from
                    // the previous move and not from where the drag started.
                    this.mClickPos = e.Location;
                }
            }
            else {
                // While hovering in single-select mode the bar under the cursor becomes the only
                // selection; moving off all bars keeps the last one selected, and a drag cannot
                // change the selection because Capture routes to the branch above.
                if (!this.chkMultiSelect.Checked) {
                    if (index < 0) {
                        return;
                    }
                    //--既に選択しているなら何もしない
                    if (this.barSelect.ContainsKey(index)) {
                        return;
                    }
                    //--１つ選択
                    this.barSelect.Clear();
                    this.barSelect[index] = true;
                    using (System.Drawing.Graphics g = this.pnlBar.CreateGraphics()) {
                        RedrawBar(g);
                    }
                }
            }
        }

        #endregion

        #region "スクロールバー描画処理"

        /// <summary>
        /// 垂直スクロールバーの初期化を行う
        /// </summary>
        private void InitializeVerticalScrollBar() {

            int min = 0;
            // The scroll range is the amount pnlBar is wider than pnlInner plus LargeChange, since
            // a WinForms scroll bar reaches at most Maximum - LargeChange + 1; with a 40 px
            // overflow it can reach a value of 41.
            int max = this.pnlBar.Width - this.pnlInner.Width + scrBar.LargeChange;

            // スクロールバーの値以上、最大値を変更するとずれてしまうため調整
            if (scrBar.Value > max) {
                // When the strip has shrunk below the current scroll value, the value is pulled
                // back first, or it would lie beyond the new Maximum; with no overflow the strip
                // is simply put back at X 0.
                if (max <= 0) {
                    this.pnlBar.Left = 0;
                }
                else {
                    scrBar.Value = max - 1;
                    this.pnlBar.Left = -scrBar.Value;
                }
            }

            scrBar.Minimum = min;
            scrBar.Maximum = max;
        }

        /// <summary>
        /// 垂直スクロールバー Scroll
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ScrBar_Scroll(object sender, ScrollEventArgs e) {
            // Moving pnlBar left by the scroll value makes pnlInner show the bars scrolled into
            // view.
            this.pnlBar.Left = -(sender as ScrollBar).Value;
        }

        #endregion

        #region "Textbox操作"

        /// <summary>
        /// バーマウスダウン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PnlBar_MouseDown(object sender, MouseEventArgs e) {
            if (e.Button == System.Windows.Forms.MouseButtons.Left) {
                // Capturing the mouse keeps MouseMove and MouseUp coming to pnlBar even when the
                // cursor leaves it during a drag.
                this.pnlBar.Capture = true;
                this.mClickPos = e.Location;
                this.mDownPos = e.Location;
                if (this.chkMultiSelect.Checked) {
                    this.mMouseSelectIndex = this.GetIndex(e.Location);
                    if (this.mMouseSelectIndex < 0) {
                        return;
                    }
                    //--クリック中しか選択反転はしないので
                    if (barSelect.ContainsKey(this.mMouseSelectIndex)) {
                        barSelect[this.mMouseSelectIndex] = false;
                    }
                    else {
                        barSelect[this.mMouseSelectIndex] = true;
                    }
                    using (System.Drawing.Graphics g = this.pnlBar.CreateGraphics()) {
                        RedrawBar(g);
                    }
                }
            }
        }


        /// <summary>
        /// バーマウスアップ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PnlBar_MouseUp(object sender, MouseEventArgs e) {
            if (e.Button == System.Windows.Forms.MouseButtons.Left) {
                this.pnlBar.Capture = false;
                // A drag keeps a bar marked false selected, because mDownPos then differs from the
                // release point.
                if (this.chkMultiSelect.Checked && this.mDownPos == e.Location
                    && barSelect.TryGetValue(this.mMouseSelectIndex, out bool selected) && !selected) {
                    this.barSelect.Remove(this.mMouseSelectIndex);
                    using (System.Drawing.Graphics g = this.pnlBar.CreateGraphics()) {
                        RedrawBar(g);
                    }
                }
            }
        }
        #endregion

        #region "Button制御"

        /// <summary>
        /// Switching the mode clears every selection, so a set chosen in one mode is not carried
        /// into the other.
        /// </summary>
        private void ChkMultiSelect_CheckedChanged(object sender, EventArgs e) {
            this.barSelect.Clear();
            using (System.Drawing.Graphics g = this.pnlBar.CreateGraphics()) {
                this.RedrawBar(g);
            }
        }

        /// <summary>
        /// 一部リセット
        /// </summary>
        private void ResetBar(Dictionary<int, bool> selects) {
            for (int cnt = 0; cnt < this.AxisZoomControls.Count; cnt++) {
                // A null map means all bars; otherwise only the indexes present in the map,
                // including bars marked false, are reset through AxisZoomControl.Reset.
                if (selects == null || selects.ContainsKey(cnt)) {
                    this.AxisZoomControls[cnt].Reset();
                }
            }
            using (System.Drawing.Graphics g = this.pnlBar.CreateGraphics()) {
                this.RedrawBar(g);
            }
            UpdateMinMax();
        }

        private void BtnAllReset_Click(object sender, EventArgs e) {
            ResetBar(null);
        }

        /// <summary>
        /// 位置揃え
        /// </summary>
        private void ResetAliment(Dictionary<int, bool> selects) {
            // Stacks the targeted channels one above another without overlap: each gets a window
            // count times its own original span, with its original range placed in its own slot,
            // and slots go from top to bottom in ascending bar order.
            int count;

            if (selects == null) {
                count = this.AxisZoomControls.Count;
            }
            else {
                count = selects.Count();
            }
            //--そもそもグラフの並ぶテーブル数とグラフ数は一致することが定義されているので全部飛んでこない限り０にはならないのでゼロチェックはチェックしない

            //--NOの昇順にＹ位置を調整していく
            int cnt2 = 0;
            for (int cnt = 0; cnt < this.AxisZoomControls.Count; cnt++) {
                //--指定が無い場合は、全部対象。
                if (selects == null || selects.ContainsKey(cnt)) {

                    Rectangle rect = this.GetBarRect(cnt);
                    AxisZoomControl z = this.AxisZoomControls[cnt];
                    double zoom_orgLength = z.OrgMax - z.OrgMin;
                    double adjustOrgLength = zoom_orgLength * count;

                    double adjustMax = z.OrgMax;
                    double adjustMin = z.OrgMax - adjustOrgLength;
                    double curLengh = zoom_orgLength;

                    // With three targets each of Org 0..10, the first gets Cur -20..10 (its range
                    // in the top third), the second -10..20 (middle) and the third 0..30 (bottom
                    // third).
                    z.CurMin = adjustMin + (curLengh * cnt2);
                    z.CurMax = adjustMax + (curLengh * cnt2);

                    cnt2++;
                }
            }
            using (System.Drawing.Graphics g = this.pnlBar.CreateGraphics()) {
                this.RedrawBar(g);
            }
            UpdateMinMax();
        }

        private void BtnAllAlignment_Click(object sender, EventArgs e) {
            ResetAliment(null);
        }

        private void BtnSelectReset_Click(object sender, EventArgs e) {
            this.ResetBar(barSelect);
        }

        private void BtnSelectAlignment_Click(object sender, EventArgs e) {
            this.ResetAliment(barSelect);
        }

        #endregion

        #region "結果反映処理"

        /// <summary>
        /// 選択結果をチャートに反映する
        /// </summary>
        private void UpdateMinMax() {
            foreach (var item in this.AxisZoomControls) {
                // First needs a Model axis whose Key equals the control's Key, for every control
                // in AxisZoomControls.
                var axis = Model.Axes.First(x => x.Key == item.Key);
                if (axis != null) {
                    axis.Minimum = item.CurMin;
                    axis.Maximum = item.CurMax;
                    // OxyPlot's Axis.Reset drops any zoom or pan the user made on the chart, so
                    // the new Minimum and Maximum are the ones shown.
                    axis.Reset();
                }
            }
            // Passing true makes OxyPlot update its data as well as redraw.
            Model.InvalidatePlot(true);
        }
        #endregion

        #region "TooltipText 生成処理"

        /// <summary>
        /// TooltipText 生成処理
        /// </summary>
        /// <param name="bar_no"></param>
        private string GetToolTipText(int bar_no) {
            StringBuilder sb = new StringBuilder();

            // A bar number past the end yields an empty tooltip.
            if (this.AxisZoomControls.Count <= bar_no) {
                return string.Empty;
            }

            AxisZoomControl axisZoomControl = AxisZoomControls[bar_no];
            sb.AppendLine(
                string.Format(
                    "[{0}]", Properties.Resources.TS_TXT_TITLE_AXIS_Y));
            sb.AppendLine(axisZoomControl.AxisName);
            sb.AppendLine(
                string.Format(
                    "[{0}]", Properties.Resources.TS_TXT_TITLE_CHANNEL));
            // Lists every channel drawn on this axis, one per line, under the channel heading.
            foreach (var item in AxisZoomControls[bar_no].ChannelNames) {
                sb.AppendLine(item);
            }
            return sb.ToString();
        }
        #endregion

        #region "軸Max/Min(位置調整)に変更があったかどうかの判定"

        /// <summary>
        /// 軸Max/Min(位置調整)に変更があったかどうか
        /// </summary>
        /// <returns></returns>
        private bool IsAxisZoomControlChanged() {
            if (this.AxisZoomControls == null || this.AxisZoomControls.Count == 0) {
                //変更なし
                return false;
            }
            bool result = false;

            foreach (AxisZoomControl zoomControl in this.AxisZoomControls) {
                // The comparison is exact, so any drag or zoom counts as a change even if it is
                // moved back by hand; only ResetBar returning values equal to the originals leaves
                // the axis counted as unchanged.
                if (zoomControl.CurMax != zoomControl.OrgMax
                    || zoomControl.CurMin != zoomControl.OrgMin) {
                    result = true;
                    break;
                }
            }

            return result;
        }
        #endregion
    }
}
