/*
 * Shows the harmonic values of one measurement record as three stacked bar graphs (top, middle,
 * bottom), each bound to the channel held in its selection button's Tag. From there the user can
 * export the values as CSV, take screenshots or run a peak-level analysis. The controller drives
 * the form through Execute with a parameter dictionary, whose keys are handled in a fixed order:
 * device type, data change, record index, then refresh. Load must run first, because it creates
 * the button Tags and wires the handlers that every later path casts and relies on. The unit,
 * AVG/MAX/MIN and linear/log combos all funnel into UpdateChannels, which reloads the three graphs
 * from the shared PW336XManager harmonics data at DataIndex. The order cursor, cursor-line
 * visibility and zoom are kept in step across the graphs by shared handlers; the last two are
 * synced only when the view options ask for it.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
	public partial class FormPW336XBarGraph : WeifenLuo.WinFormsUI.Docking.DockContent, ICommand
	{
		/// <summary>
		/// Supplies the view settings read by every redraw, unit lookup, font change and the
		/// channel dialog: BarVectListOther, BarGraphParams, GetUnit and GetFont.
		/// </summary>
		private HarmonicsGraphController mController = null;
        /// <summary>
        /// Device type sent by the controller. It decides whether the Phase item is offered, and
        /// the channel dialog receives a flag telling it whether the device is PW336X_1.
        /// </summary>
        private PW336XManager.PW336XType PW336XType;
		/// <summary>
		/// Index into HarmonicsData.DateTimes of the record whose values the graphs, the info label
		/// and the CSV export show; it must stay a valid index into that list.
		/// </summary>
		public int DataIndex { get; set; } = 0;
        public PW336XReader.Unit Unit { get; set; } = PW336XReader.Unit.Level;
        /// <summary>
        /// Result of the last peak-level analysis. It is null until the first Exec run, and a later
        /// CalcOnly run reuses it.
        /// </summary>
        private HarmonicsPeakLevelData harmonicsPeakLevelData = null;

        #region 初期化関連
        /// <summary>
        /// 構築
        /// </summary>
        /// <param name="controller"></param>
        public FormPW336XBarGraph(HarmonicsGraphController controller)
		{
			// The controller is stored before InitializeComponent; Tag creation and event wiring
			// wait until Load.
			mController = controller;
			InitializeComponent();
		}
        /* コントローラーインターフェース */
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // Set by a data change so that the refresh block below also runs when no Refresh key
            // was sent.
            bool all_refresh = false;

            // Read before the data-change branch, because ResetMeasuredCombo there uses it to
            // decide whether Phase is offered.
            if (parameter.ContainsKey("PW336XType")) //常に先頭で送信される
            {
                this.PW336XType = (PW336XManager.PW336XType)parameter["PW336XType"];
            }

            if (parameter.ContainsKey("DataChange"))
            {
                all_refresh = true;
                // The AVG/MAX/MIN combo is locked to AVG for average-only data and unlocked again
                // once data with max and min arrives. Setting its index here fires
                // CmbData_SelectedIndexChanged, which redraws.
                if (this.cmbData.Enabled)
                {
                    if (PW336XManager.GetInstance().HarmonicsData.IsAverageOnly)
                    {
                        this.cmbData.SelectedIndex = (int)PW336XReader.DataMode.AVG;
                        this.cmbData.Enabled = false;
                    }
                }
                else
                {
                    if (!PW336XManager.GetInstance().HarmonicsData.IsAverageOnly)
                        this.cmbData.Enabled = true;
                }

                // The default channels fill the three slots, and any missing slot reuses the first
                // channel and is marked hidden. With two channels, for example, bottom repeats
                // channels[0] but is invisible, and PanelCompress then shares the table between
                // two rows.
                var channels = PW336XManager.GetInstance().HarmonicsData.BarDefaultChannels.ToArray();
                if (channels.Length >= 3)
                {
                    Channel2Button(btnTop, hgbTop, channels[0]);
                    Channel2Button(btnMiddle, hgbMiddle, channels[1]);
                    Channel2Button(btnBottom, hgbBottom, channels[2]);
                }
                else if (channels.Length >= 2)
                {
                    Channel2Button(btnTop, hgbTop, channels[0]);
                    Channel2Button(btnMiddle, hgbMiddle, channels[1]);
                    Channel2Button(btnBottom, hgbBottom, channels[0]);
                    (btnBottom.Tag as PW336XSelectCH).Visible = false;
                }
                else
                {
                    Channel2Button(btnTop, hgbTop, channels[0]);
                    Channel2Button(btnMiddle, hgbMiddle, channels[0]);
                    Channel2Button(btnBottom, hgbBottom, channels[0]);
                    (btnMiddle.Tag as PW336XSelectCH).Visible = false;
                    (btnBottom.Tag as PW336XSelectCH).Visible = false;
                }
                // Button colours and row heights follow the Visible flags just set.
                DrawButtonColor(btnTop);
                DrawButtonColor(btnMiddle);
                DrawButtonColor(btnBottom);
                PanelCompress();

                // Rebuilt after PW336XType is known, so that Phase is offered only for PW3365.
                ResetMeasuredCombo();
            }

            if (parameter.ContainsKey("DataIndex"))
            {
                DataIndex = (int)parameter["DataIndex"];

                // If the cursor is on or beyond the last order of the new data, move all three
                // cursors to the last order (DegreeCount - 1). The label is 1-based, so 40 orders
                // show "[40]".
                if (hgbTop.CursorX >= PW336XManager.GetInstance().HarmonicsData.DegreeCount - 1)
                {
                    hgbTop.CursorX = hgbMiddle.CursorX = hgbBottom.CursorX = PW336XManager.GetInstance().HarmonicsData.DegreeCount - 1;
                    this.lblDegreePos.Text = string.Format("[{0}]", hgbTop.CursorX + 1);
                    this.btnNextCursor.Enabled = false;
                }
                else
                {
                    // Otherwise Next is re-enabled; the previous-cursor button keeps whatever
                    // state it had.
                    this.btnNextCursor.Enabled = true;
                }
                // Redraws all graphs for the new record and refreshes the record times in the info
                // label.
                UpdateChannels(true);
            }

            if (parameter.ContainsKey("Refresh") || all_refresh)
            {
                // Cursor-line display and font come from the shared view options, so an option
                // change reaches all three graphs.
                hgbTop.SetDisplayCursor(mController.View.BarVectListOther.GraphCursorLineDisplay);
                hgbMiddle.SetDisplayCursor(mController.View.BarVectListOther.GraphCursorLineDisplay);
                hgbBottom.SetDisplayCursor(mController.View.BarVectListOther.GraphCursorLineDisplay);
                var zoom_font = mController.View.GetFont(mController.View.BarVectListOther.TextHarmonicsSize);
                hgbTop.SetFont(zoom_font, true);
                hgbMiddle.SetFont(zoom_font, true);
                hgbBottom.SetFont(zoom_font, true);

                // When ResetBarAll is true, a full UpdateChannels replaces the lighter
                // unit-and-axis path, and the method returns before the Y-axis resets and the
                // Refresh calls below.
                bool resetBarColor = false;
                if (parameter.ContainsKey("ResetBarAll"))
                {
                    resetBarColor = (bool)parameter["ResetBarAll"];
                }
                if (resetBarColor)
                {
                    UpdateChannels(true);
                    return;
                }

                // Combo indexes are cast straight to enums. The item order of cmbMeasuredValue
                // (Level, % of Fnd, Phase) and of cmbData (AVG, MAX, MIN) must therefore match
                // PW336XReader.Unit and DataMode.
                PW336XReader.Unit unit = (PW336XReader.Unit)cmbMeasuredValue.SelectedIndex;
                var dataMode = (PW336XReader.DataMode)cmbData.SelectedIndex;
                bool logMode = cmbScale.SelectedIndex == 1;

                SetUnitString(hgbTop, (btnTop.Tag as PW336XSelectCH).Channel, unit);
                SetUnitString(hgbMiddle, (btnMiddle.Tag as PW336XSelectCH).Channel, unit);
                SetUnitString(hgbBottom, (btnBottom.Tag as PW336XSelectCH).Channel, unit);
                /* 全体にかかるリフレッシュ */
                if (parameter.ContainsKey("ResetYaxis"))
                {
                    // ResetYaxis carries one flag per graph in top, middle, bottom order, so the
                    // array needs at least three entries.
                    var resets = parameter["ResetYaxis"] as bool[];
                    if (resets[0])
                        hgbTop.ResetYAxis(unit, logMode);
                    if (resets[1])
                        hgbMiddle.ResetYAxis(unit, logMode);
                    if (resets[2])
                        hgbBottom.ResetYAxis(unit, logMode);
                }
                /* 折れ線を再描画 */
                hgbTop.Refresh();
                hgbMiddle.Refresh();
                hgbBottom.Refresh();
            }
        }
        /// <summary>
        /// 計測項目コンボボックスの項目編集
        /// </summary>
        private void ResetMeasuredCombo()
        {
            // The handler is detached so that clearing and refilling the items, which changes
            // SelectedIndex, does not trigger a redraw midway; it is re-attached at the end.
            cmbMeasuredValue.SelectedIndexChanged -= CmbMeasuredValue_SelectedIndexChanged;

            int index = cmbMeasuredValue.SelectedIndex;
            List<string> new_measured_items = new List<string>();
            new_measured_items.Add(Resources.TS_TXT_MEASURED_VALUE_LEVEL);
            new_measured_items.Add(Resources.TS_TXT_MEASURED_VALUE_PERCENT);
            if (PW336XType == PW336XManager.PW336XType.PW3365)
            {// PW3365では位相が取得出来る
                new_measured_items.Add(Resources.TS_TXT_MEASURED_VALUE_PHASE);
            }
            cmbMeasuredValue.Items.Clear();
            cmbMeasuredValue.Items.AddRange(new_measured_items.ToArray());

            // The old selection is kept when it still exists. Phase (index 2) on a device without
            // phase falls back to Level (0). A prior index of -1 (no selection) is below the count
            // and stays -1.
            if (index < new_measured_items.Count)
            {
                cmbMeasuredValue.SelectedIndex = index;
            }
            else
            {
                cmbMeasuredValue.SelectedIndex = 0;
            }

            cmbMeasuredValue.SelectedIndexChanged += CmbMeasuredValue_SelectedIndexChanged;
        }
        private void Channel2Button(Button button, PW336XBarGraphControl barctrl, PW336XReader.Channel channel)
		{
			// A channel outside this list leaves the button text unchanged, and the graph then
			// takes that old text as its name.
			switch (channel)
			{
			case PW336XReader.Channel.U1: button.Text = "U1"; break;
			case PW336XReader.Channel.U2: button.Text = "U2"; break;
			case PW336XReader.Channel.U3: button.Text = "U3"; break;
			case PW336XReader.Channel.I1: button.Text = "I1"; break;
			case PW336XReader.Channel.I2: button.Text = "I2"; break;
			case PW336XReader.Channel.I3: button.Text = "I3"; break;
			case PW336XReader.Channel.P1: button.Text = "P1"; break;
			case PW336XReader.Channel.P2: button.Text = "P2"; break;
			case PW336XReader.Channel.P3: button.Text = "P3"; break;
			case PW336XReader.Channel.P: button.Text = "P"; break;
			}
			(button.Tag as PW336XSelectCH).Channel = channel;
			// The graph's title is copied from the button, so the graph shows the same name as its
			// button.
			barctrl.ChannelName = button.Text;
		}
		#endregion

		#region イベント
		/// <summary>
		/// 初回表示イベント
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void FormPW336XBarGraph_Load(object sender, EventArgs e)
		{
			// Nothing is set up or wired while the form is shown in the designer.
			if (this.DesignMode) return;

			// Initial selections are made before the SelectedIndexChanged handlers are attached
			// below, so they do not run UpdateChannels before the Tags exist.
			cmbScale.SelectedIndex = 0;
			cmbMeasuredValue.SelectedIndex = 0;
			cmbData.SelectedIndex = 0;

			// Each graph takes its own entry of BarGraphParams, indexes 0 to 2 in top-to-bottom
			// order.
			hgbTop.SetBarGraphParam(mController.View.BarGraphParams[0]);
			hgbMiddle.SetBarGraphParam(mController.View.BarGraphParams[1]);
			hgbBottom.SetBarGraphParam(mController.View.BarGraphParams[2]);

			// チャンネル選択ボタン
			btnTop.Tag = new PW336XSelectCH(PW336XReader.Channel.U1, true);
			// The default channels are U1, I1 and P1, all visible; a data change in Execute
			// replaces them. The Tags must exist before any handler or Execute call casts them.
			btnMiddle.Tag = new PW336XSelectCH(PW336XReader.Channel.I1, true);
			btnBottom.Tag = new PW336XSelectCH(PW336XReader.Channel.P1, true);
			btnTop.Click += new EventHandler(Channel_Click);
			btnMiddle.Click += new EventHandler(Channel_Click);
			btnBottom.Click += new EventHandler(Channel_Click);

            hgbTop.ChannelName = btnTop.Text;
			hgbMiddle.ChannelName = btnMiddle.Text;
			hgbBottom.ChannelName = btnBottom.Text;

			// All three graphs share one handler per event, and each handler tells them apart by
			// sender.
			hgbTop.ChangeDegreePosEvent += Hgb_ChangeDegreePosEvent;
			hgbMiddle.ChangeDegreePosEvent += Hgb_ChangeDegreePosEvent;
			hgbBottom.ChangeDegreePosEvent += Hgb_ChangeDegreePosEvent;

			cmbMeasuredValue.SelectedIndexChanged += new EventHandler(CmbMeasuredValue_SelectedIndexChanged);
			cmbData.SelectedIndexChanged += new EventHandler(CmbData_SelectedIndexChanged);
			cmbScale.SelectedIndexChanged += new EventHandler(CmbScale_SelectedIndexChanged);

			btnPrevCursor.Click += new EventHandler(BtnCursor_Click);
			btnNextCursor.Click += new EventHandler(BtnCursor_Click);
			btnCSVOutput.Click += new EventHandler(BtnCSVOutput_Click);
			btnScreenShot.Click += new EventHandler(BtnScreenShot_Click);

			hgbTop.ZoomControlEvent += Hgb_ZoomControlEvent;
			hgbMiddle.ZoomControlEvent += Hgb_ZoomControlEvent;
			hgbBottom.ZoomControlEvent += Hgb_ZoomControlEvent;

			hgbTop.ChangeCursorEvent += HgbTop_ChangeCursorEvent;
			hgbMiddle.ChangeCursorEvent += HgbTop_ChangeCursorEvent;
			hgbBottom.ChangeCursorEvent += HgbTop_ChangeCursorEvent;

			btnPeakLevel.Click += BtnPeakLevel_Click;

			// The cursor starts at the first order, shown 1-based as [1].
			hgbTop.CursorX = 0;
			hgbMiddle.CursorX = 0;
			hgbBottom.CursorX = 0;

			lblDegreePos.Text = "[1]";

			// Graph mode follows the measured-value text selected above.
			UpdateMode();

			var zoom_font = mController.View.GetFont(mController.View.BarVectListOther.TextHarmonicsSize);
			hgbTop.SetFont(zoom_font, false);
			hgbMiddle.SetFont(zoom_font, false);
			hgbBottom.SetFont(zoom_font, false);

			// Localized captions replace the designer's English texts.
			this.Text = Resources.TS_TXT_HARMBAR_TABNAME;
			this.groupBox1.Text = Resources.TS_TXT_HARMLIST_GROUP_SETTING;
			this.label5.Text = Resources.TS_TXT_HARMLIST_GROUP_CH;
			this.label2.Text = Resources.TS_TXT_HARMBAR_SCALE;
			this.label3.Text = Resources.TS_TXT_HARMLIST_GROUP_MEASVALUE;
			this.label6.Text = Resources.TS_TXT_HARMBAR_ORDER_CURSOR;
			this.btnScreenShot.Text = Resources.TS_TXT_HARMLIST_BTN_SCREENSHOT;
			this.btnCSVOutput.Text = Resources.TS_TXT_HARMLIST_BTN_CSV;
			this.btnPeakLevel.Text = Resources.TS_TXT_HARMFRAME_BTN_PEEK_LEVEL;
		}

		/// <summary>
		/// カーソル表示連動
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void HgbTop_ChangeCursorEvent(Object sender, BarGraphControl.ChangeCursorEventArgs e)
		{
			// When cursor lines are shown per graph, nothing is mirrored.
			if (mController.View.BarVectListOther.GraphCursorSeparately) return;

			// The sender has already changed its own cursor line, so only the other two take its
			// DisplaySwitch.
			if (hgbTop == sender)
			{
				hgbMiddle.VisibleCursorLine = e.DisplaySwitch;
				hgbBottom.VisibleCursorLine = e.DisplaySwitch;
			}
			else if (hgbMiddle == sender)
			{
				hgbTop.VisibleCursorLine = e.DisplaySwitch;
				hgbBottom.VisibleCursorLine = e.DisplaySwitch;
			}
			else if (hgbBottom == sender)
			{
				hgbTop.VisibleCursorLine = e.DisplaySwitch;
				hgbMiddle.VisibleCursorLine = e.DisplaySwitch;
			}
		}

		/// <summary>
		/// 表示軸共通化
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Hgb_ZoomControlEvent(Object sender, BarGraphControl.ZoomControlEventArgs e)
		{
			// Zoom is shared only when the view option for a common side axis is on.
			if (!mController.View.BarVectListOther.GraphSideSame) return;

			// ドラッグ中判定、スケールオート
			if (e.ZoomType != BarGraphControl.ZoomControlType.ZOOM_MANUAL
				&& e.ZoomType != BarGraphControl.ZoomControlType.ZOOM_RESET
				&& e.ZoomType != BarGraphControl.ZoomControlType.ZOOM_AUTOSCALE
				&& e.ZoomType != BarGraphControl.ZoomControlType.ZOOM_SCROLL_POS
				)
			{
				// The four listed types pass through unchanged; every other type reaches the
				// partner graphs as ZOOM_MANUAL.
				e.ZoomType = BarGraphControl.ZoomControlType.ZOOM_MANUAL;
			}

			// The sender is left out of the forwarding, and each of the other two graphs receives
			// the same event arguments.
			if (hgbTop == sender)
			{
				hgbMiddle.ZoomProc(e);
				hgbBottom.ZoomProc(e);
			}
			else if (hgbMiddle == sender)
			{
				hgbTop.ZoomProc(e);
				hgbBottom.ZoomProc(e);
			}
			else if (hgbBottom == sender)
			{
				hgbTop.ZoomProc(e);
				hgbMiddle.ZoomProc(e);
			}
		}

		/// <summary>
		/// グラフスケール変更イベント
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void CmbScale_SelectedIndexChanged(object sender, EventArgs e)
		{
			// A scale change reloads every graph in the new linear or log mode.
			UpdateChannels(true);
		}

		/// <summary>
		/// AVG MAX MIN変更
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void CmbData_SelectedIndexChanged(object sender, EventArgs e)
		{
			UpdateChannels(true);
		}

		/// <summary>
		/// 次数カーソル
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void BtnCursor_Click(object sender, EventArgs e)
		{
			// The button that would leave the range is disabled, so these buttons keep the cursor
			// between 0 and DegreeCount - 1. Example: with 50 orders and the cursor at 48, Next
			// moves it to 49 and disables Next.
			if (sender == btnPrevCursor)
			{
				hgbTop.CursorX--;
				hgbMiddle.CursorX--;
				hgbBottom.CursorX--;

				if (hgbTop.CursorX == 0)
				{
					btnPrevCursor.Enabled = false;
				}
				else
				{
					btnNextCursor.Enabled = true;
				}
			}
			else if (sender == btnNextCursor)
			{
				hgbTop.CursorX++;
				hgbMiddle.CursorX++;
				hgbBottom.CursorX++;

				if (hgbTop.CursorX >= PW336XManager.GetInstance().HarmonicsData.DegreeCount - 1)
				{
					btnNextCursor.Enabled = false;
				}
				else
				{
					btnPrevCursor.Enabled = true;
				}
			}

			// The shared position handler is called with a null sender. It therefore sets CursorX
			// on all three graphs again, resets their plots, re-checks both buttons and updates
			// the label.
			var param = new Dictionary<string, object>();
			param["DegreePos"] = hgbTop.CursorX;

			Hgb_ChangeDegreePosEvent(null, new BarGraphControl.DegreePosEventArgs(param));
		}

		/// <summary>
		/// 測定値変更
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void CmbMeasuredValue_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Phase has no log scale, so a log selection is forced to linear and the scale combo
			// is locked. That index change fires CmbScale_SelectedIndexChanged, which already
			// redraws, so this handler returns early.
			if (cmbMeasuredValue.SelectedIndex == (int)PW336XReader.Unit.Phase)
			{
				// Per.Phase = logなし
				if (cmbScale.SelectedIndex == (int)BarGraphControl.BarGraphControlType.Logarithm)
				{
					cmbScale.SelectedIndex = (int)BarGraphControl.BarGraphControlType.Linear;
					cmbScale.Enabled = false;
					return;
				}
				else
				{
					cmbScale.Enabled = false;
				}
			}
			else if (cmbScale.Enabled == false)
			{
				// Leaving Phase unlocks the scale combo again.
				cmbScale.Enabled = true;
			}

			// ChannelMode is updated before the graphs reload.
			UpdateMode();

			UpdateChannels(true);
		}

		/// <summary>
		/// 測定モード 　グラフのモード設定
		/// </summary>
		private void UpdateMode()
		{
			// All three graphs get the displayed item text, not its index.
			hgbTop.ChannelMode
				= hgbMiddle.ChannelMode
				= hgbBottom.ChannelMode
				= cmbMeasuredValue.Text;
		}

		private void SetUnitString(PW336XBarGraphControl barctrl, PW336XReader.Channel channel, PW336XReader.Unit unit)
		{
			// GetUnit returns the decimals and the supplementary factor for the channel and unit,
			// and gives the unit text through the out parameter. The text is shown in brackets,
			// for example V becomes [V].
			string unit_str;
			var uinfo = mController.View.GetUnit(channel, unit, out unit_str);
			barctrl.MeasureDecimals = uinfo.MeasureDecimals;
			barctrl.DefaultSubUnit = (float)uinfo.SupplementaryUnit;
			barctrl.Unit = "[" + unit_str + "]";
		}

		/// <summary>
		/// UI更新
		/// </summary>
		private void UpdateChannels(bool reset = false)
		{
			// The three combo settings are read once, so all three graphs get the same unit, data
			// mode and scale.
			PW336XReader.Unit unit = (PW336XReader.Unit)cmbMeasuredValue.SelectedIndex;
			var dataMode = (PW336XReader.DataMode)cmbData.SelectedIndex;
			bool logMode = cmbScale.SelectedIndex == (int)BarGraphControl.BarGraphControlType.Logarithm;

			// Each stage runs for all three graphs before the next: unit and decimals, view
			// parameters, channel data for DataIndex, then a plot reset with the reset flag.
			SetUnitString(hgbTop, (btnTop.Tag as PW336XSelectCH).Channel, unit);
			SetUnitString(hgbMiddle, (btnMiddle.Tag as PW336XSelectCH).Channel, unit);
			SetUnitString(hgbBottom, (btnBottom.Tag as PW336XSelectCH).Channel, unit);

			hgbTop.UpdateParam(mController.View.BarVectListOther);
			hgbMiddle.UpdateParam(mController.View.BarVectListOther);
			hgbBottom.UpdateParam(mController.View.BarVectListOther);

			hgbTop.UpdateChannel((btnTop.Tag as PW336XSelectCH).Channel, unit, dataMode, DataIndex, logMode);
			hgbMiddle.UpdateChannel((btnMiddle.Tag as PW336XSelectCH).Channel, unit, dataMode, DataIndex, logMode);
			hgbBottom.UpdateChannel((btnBottom.Tag as PW336XSelectCH).Channel, unit, dataMode, DataIndex, logMode);

			hgbTop.ResetPlot(reset);
			hgbMiddle.ResetPlot(reset);
			hgbBottom.ResetPlot(reset);

            // The info label has three lines: the first to last record time, the time of the
            // record at DataIndex, and the interval. DateTimes must be non-empty and DataIndex a
            // valid index into it.
            var lines = new string[3];
            var harmonics = PW336XManager.GetInstance().HarmonicsData;
            lines[0] = string.Format(Resources.TS_TXT_FORMAT_MEASUREMENT_PERIOD
                , harmonics.DateTimes[0].ToString(ConstantPW336X.DateTimeFormat)
                , harmonics.DateTimes[harmonics.DateTimes.Count - 1].ToString(ConstantPW336X.DateTimeFormat));
            lines[1] = string.Format(Resources.TS_TXT_FORMAT_DISPLAY_PERIOD
                , harmonics.DateTimes[DataIndex].ToString(ConstantPW336X.DateTimeFormat));
            lines[2] = string.Format(Resources.TS_TXT_FORMAT_MEASUREMENT_INTERVAL
                , harmonics.IntervalTime);
            lblInfo.Text = string.Join("\r\n", lines);
        }

        /// <summary>
        /// 次数位置カーソル移動
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Hgb_ChangeDegreePosEvent(object sender, BarGraphControl.DegreePosEventArgs e)
		{
			// DegreePos is 0-based; the label shows it plus one.
			int pos = (int)e.Values["DegreePos"];

			// The graph that raised the event has already moved, so only the others are set. A
			// null sender, as from BtnCursor_Click, updates all three.
			if (hgbTop != sender)
			{
				hgbTop.CursorX = pos;
				hgbTop.ResetPlot(false);
			}
			if (hgbMiddle != sender)
			{
				hgbMiddle.CursorX = pos;
				hgbMiddle.ResetPlot(false);
			}
			if (hgbBottom != sender)
			{
				hgbBottom.CursorX = pos;
				hgbBottom.ResetPlot(false);
			}

			// The cursor buttons follow the position: Prev is disabled at order 0, Next at the
			// last order (DegreeCount - 1), and both are enabled in between.
			if (pos == 0)
			{
				btnPrevCursor.Enabled = false;
				btnNextCursor.Enabled = true;
			}
			else if (pos == PW336XManager.GetInstance().HarmonicsData.DegreeCount - 1)
			{
				btnPrevCursor.Enabled = true;
				btnNextCursor.Enabled = false;
			}
			else
			{
				btnPrevCursor.Enabled = true;
				btnNextCursor.Enabled = true;
			}

			lblDegreePos.Text = string.Format("[{0}]", pos + 1);
		}
		#endregion

		#region チャンネル選択設定処理
		private void Channel_Click(object sender, EventArgs e)
		{
			Button btn = sender as Button;

			// anyvisible becomes false only when the clicked button holds the last visible graph,
			// for example when top and bottom are hidden and middle is clicked.
			bool anyvisible = true;
			int visiblecount = 0;
			if ((btnTop.Tag as PW336XSelectCH).Visible)
				visiblecount++;
			if ((btnMiddle.Tag as PW336XSelectCH).Visible)
				visiblecount++;
			if ((btnBottom.Tag as PW336XSelectCH).Visible)
				visiblecount++;
			if (visiblecount == 1 && (btn.Tag as PW336XSelectCH).Visible)
				anyvisible = false;

			// The dialog receives the button itself, so the Tag's channel, its Visible flag and
			// the button text are read back from the button after the dialog closes. The last
			// argument flags a PW336X_1 device.
			using (FormPW336XSelectCH dlg = new FormPW336XSelectCH(mController, btn, anyvisible, (this.PW336XType == PW336XManager.PW336XType.PW336X_1)))
            {
				// Visibility before the dialog, kept to tell whether the row layout must change.
				bool old_visible = (btn.Tag as PW336XSelectCH).Visible;

				if (dlg.ShowDialog() == DialogResult.OK)
				{
					DrawButtonColor(btn);

					PW336XReader.Unit unit = (PW336XReader.Unit)cmbMeasuredValue.SelectedIndex;
					var dataMode = (PW336XReader.DataMode)cmbData.SelectedIndex;
					bool logMode = cmbScale.SelectedIndex == (int)BarGraphControl.BarGraphControlType.Logarithm;

					var new_visible = (btn.Tag as PW336XSelectCH).Visible;

					// Only the edited graph is reloaded; the others keep their data.
					if (btn == btnTop)
					{
						hgbTop.ChannelName = btn.Text;
						SetUnitString(hgbTop, (btnTop.Tag as PW336XSelectCH).Channel, unit);
						hgbTop.UpdateChannel((btnTop.Tag as PW336XSelectCH).Channel, unit, dataMode, DataIndex, logMode);
						hgbTop.ResetPlot(new_visible);
					}
					else if (btn == btnMiddle)
					{
						hgbMiddle.ChannelName = btn.Text;
						SetUnitString(hgbMiddle, (btnMiddle.Tag as PW336XSelectCH).Channel, unit);
						hgbMiddle.UpdateChannel((btnMiddle.Tag as PW336XSelectCH).Channel, unit, dataMode, DataIndex, logMode);
						hgbMiddle.ResetPlot(new_visible);
					}
					else if (btn == btnBottom)
					{
						hgbBottom.ChannelName = btn.Text;
						SetUnitString(hgbBottom, (btnBottom.Tag as PW336XSelectCH).Channel, unit);
						hgbBottom.UpdateChannel((btnBottom.Tag as PW336XSelectCH).Channel, unit, dataMode, DataIndex, logMode);
						hgbBottom.ResetPlot(new_visible);
					}

					// Rows are re-laid out only when visibility changed.
					if (new_visible != old_visible)
					{
						PanelCompress();
					}

					// With a shared side axis, a newly shown graph also makes the other two graphs
					// reset their plots with true.
					if (new_visible && mController.View.BarVectListOther.GraphSideSame)
					{
						if (btn == btnTop)
						{
							hgbMiddle.ResetPlot(new_visible);
							hgbBottom.ResetPlot(new_visible);
						}
						else if (btn == btnMiddle)
						{
							hgbTop.ResetPlot(new_visible);
							hgbBottom.ResetPlot(new_visible);
						}
						else if (btn == btnBottom)
						{
							hgbTop.ResetPlot(new_visible);
							hgbMiddle.ResetPlot(new_visible);
						}
					}
				}
			}
		}

		/// <summary>
		/// 設定内容でボタン色設定
		/// </summary>
		/// <param name="btn"></param>
		private void DrawButtonColor(Button btn)
		{
			// Visible channels show white on blue, hidden ones black on white.
			if ((btn.Tag as PW336XSelectCH).Visible)
			{
				btn.BackColor = Color.Blue;
				btn.ForeColor = Color.White;
			}
			else
			{
				btn.BackColor = Color.White;
				btn.ForeColor = Color.Black;
			}
		}

		/// <summary>
		/// パネル詰め処理
		/// </summary>
		private void PanelCompress()
		{
			// Layout is suspended while all three row styles change, then resumed once.
			this.SuspendLayout();

			bool[] visibles = { (btnTop.Tag as PW336XSelectCH).Visible, (btnMiddle.Tag as PW336XSelectCH).Visible, (btnBottom.Tag as PW336XSelectCH).Visible};

			int visibleCount = 0;
			for (int i = 0; i < visibles.Length; i++)
			{
				visibleCount += visibles[i] ? 1 : 0;
			}
			// rateInfoPanel is a share of the table height: 1 for one visible graph, 0.5 for two,
			// 0.33 for three and 0 for none.
			float rateInfoPanel = 0;
			if (visibleCount == 1)
			{
				rateInfoPanel = 1.0f;
			}
			else if (visibleCount == 2)
			{
				rateInfoPanel = 0.5f;
			}
			else if (visibleCount == 3)
			{
				rateInfoPanel = 0.33f;
			}

			// Every visible row gets the same Percent weight, so the visible rows share the height
			// evenly, while hidden rows collapse to Absolute 0. Example: a 428-pixel table with
			// two visible graphs gives each a weight of 214 and half the height.
			int infoHeight = (int)(tblLayoutPanel.Height * rateInfoPanel);

			for (int i = 0; i < visibles.Length; i++)
			{
				if (visibles[i])
				{
					tblLayoutPanel.RowStyles[i].SizeType = SizeType.Percent;
					tblLayoutPanel.RowStyles[i].Height = infoHeight;
				}
				else
				{
					tblLayoutPanel.RowStyles[i].SizeType = SizeType.Absolute;
					tblLayoutPanel.RowStyles[i].Height = 0;
				}
			}

			this.ResumeLayout();
		}
		#endregion

		#region CSV出力

		/// <summary>
		/// CSV出力ボタン処理
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void BtnCSVOutput_Click(object sender, EventArgs e)
		{
			// The file is written as UTF-8, and after writing it is selected in a file browser. An
			// exception from writing or from opening the folder is shown as a warning instead of
			// propagating.
			using (var saveFileDialog = new SaveFileDialog())
			{
				saveFileDialog.FileName = string.Empty;
				saveFileDialog.InitialDirectory = string.Empty;
				saveFileDialog.Filter = "CSV File(*.csv)|*.csv";
				saveFileDialog.FilterIndex = 0;
				saveFileDialog.Title = this.btnCSVOutput.Text;
				saveFileDialog.RestoreDirectory = true;
				saveFileDialog.OverwritePrompt = true;
				saveFileDialog.CheckPathExists = true;

				if (saveFileDialog.ShowDialog() == DialogResult.OK)
				{
					try 
					{
						// ファイルオープン　ファイル出力
						using (StreamWriter streamWriter = new StreamWriter(saveFileDialog.FileName, false, Encoding.GetEncoding("UTF-8"))) 
						{
							OutputCSV(streamWriter);
						}

						// エクスプローラで該当ファイルを選択
						FileFolderUtility.OpenFolderAndSelectFileOrFolder(saveFileDialog.FileName);
					}
					catch (Exception ex) 
					{
						MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, ex.Message);
					}
				}
			}
		}

		/// <summary>
		/// CSVを出力する
		/// </summary>
		/// <param name="streamWriter"></param>
		private void OutputCSV(StreamWriter streamWriter)
		{
			// Per-graph arrays indexed 0 to 2 in top, middle, bottom order; entries for hidden
			// graphs stay unset.
			bool[] visibles = new bool[3];
			string[] formats = new string[3];
			Button[] btns = new Button[] { btnTop, btnMiddle, btnBottom };
			var data = new List<float>[3];
			var subunits = new float[3];

			var harmonics = PW336XManager.GetInstance().HarmonicsData;
			// Indexed by cmbData.SelectedIndex, so the order must be AVG, MAX, MIN.
			string[] item_data = {	Resources.Report_Content_Avg
									, Resources.Report_Content_Max
									, Resources.Report_Content_Min };

			PW336XReader.Unit unit = (PW336XReader.Unit)cmbMeasuredValue.SelectedIndex;

			// Four '#' header lines give the data name, the time of record DataIndex, the measured
			// item and the AVG/MAX/MIN choice, each value in quotes.
			streamWriter.WriteLine("#" + Resources.TS_TXT_LABEL_CSV_DATANAME + ",\"" + harmonics.DataName + "\"");
			streamWriter.WriteLine("#" + Resources.TS_TXT_LABEL_CSV_DATATIME + ",\"" + harmonics.DateTimes[DataIndex].ToString(ConstantPW336X.DateTimeFormat) + "\"");
			streamWriter.WriteLine("#" + Resources.TS_TXT_LABEL_CSV_MEASURED_ITEM + ",\"" + cmbMeasuredValue.Text + "\"");
			streamWriter.WriteLine("#" + Resources.TS_TXT_LABEL_CSV_MEASURED_VALUE + ",\"" + item_data[cmbData.SelectedIndex] + "\"");

			var graphs = new PW336XBarGraphControl[] { hgbTop, hgbMiddle, hgbBottom };
			// The column row starts with Order, then has one column per visible graph, named by
			// button text and unit, for example U1[V]. Hidden graphs get no column.
			streamWriter.Write("Order");
			for (int i = 0; i < btns.Length; i++)
			{
				visibles[i] = (btns[i].Tag as PW336XSelectCH).Visible;

				if (!visibles[i])
				{
					continue;
				}

				streamWriter.Write("," + btns[i].Text + graphs[i].Unit);
				data[i] = GetChannelData((btns[i].Tag as PW336XSelectCH).Channel);
				string unit_str;
				var uinfo = mController.View.GetUnit((btns[i].Tag as PW336XSelectCH).Channel, unit, out unit_str);
				subunits[i] = (float)uinfo.SupplementaryUnit;
				// The format follows the graph's decimals: 2 gives {0:0.00} and 0 gives {0:0}.
				if (graphs[i].MeasureDecimals != 0)
				{
					formats[i] = "{0:0." + new string('0', graphs[i].MeasureDecimals) + "}";
				}
				else
				{
					formats[i] = "{0:0}";
				}
			}
			streamWriter.WriteLine();

			// One row per order, numbered from 1.
			for(int y = 0; y < PW336XManager.GetInstance().HarmonicsData.DegreeCount; y++)
			{
				streamWriter.Write(string.Format("{0}", y+1));
				for (int i = 0; i < graphs.Length; i++)
				{
					if (!visibles[i])
						continue;

					// A null list, from a failed GetChannelData, leaves that column empty on every
					// row. Values rejected by IsValueValidate also leave an empty field.
					if (data[i] != null)
					{
						float value = data[i][y];

						if (!PW336XManager.GetInstance().IsValueValidate(value))
						{
							streamWriter.Write(",");
							continue;
						}
						// A non-zero supplementary factor scales the value before formatting. For
						// example, 0.25 with a factor of 1000 writes 250.00 at 2 decimals.
						if (subunits[i] != 0d)
						{
							value *= subunits[i];
						}
						streamWriter.Write(",");
						// Negative values are formatted by magnitude with a minus sign in front,
						// so -1.234 at 2 decimals writes -1.23.
						if (value < 0)
						{
							var strValue = string.Format(formats[i], Math.Abs(value));
							streamWriter.Write("-" + strValue);
						}
						else
						{
							streamWriter.Write(formats[i], value);
						}
					}
					else
					{
						streamWriter.Write(",");
					}
				}
				streamWriter.WriteLine();
			}
		}

		/// <summary>
		/// 対象chの測定値データを取る
		/// </summary>
		/// <param name="channel"></param>
		/// <returns></returns>
		private List<float> GetChannelData(PW336XReader.Channel channel)
		{
			var harmonics = PW336XManager.GetInstance().HarmonicsData;

			// Unit and data mode are read from the combos at call time, the same settings the
			// graphs use.
			PW336XReader.Unit unit = (PW336XReader.Unit)cmbMeasuredValue.SelectedIndex;
			PW336XReader.DataMode mode = (PW336XReader.DataMode)cmbData.SelectedIndex;

            try
            {
                // AVG and MAX pick their own lists, and any other mode reads the minimum values.
                // Any exception ends in null.
                if (mode == PW336XReader.DataMode.AVG)
                    return harmonics.GetAverageValues(channel, unit, DataIndex);
                else if(mode == PW336XReader.DataMode.MAX)
                    return harmonics.GetMaxValues(channel, unit, DataIndex);

                return harmonics.GetMinValues(channel, unit, DataIndex);
            }
            catch { }

            return null;
        }
		#endregion

		#region スクリーンショット

		/// <summary>
		/// スクリーンショットボタン処理
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void BtnScreenShot_Click(object sender, EventArgs e)
		{
			// The dialog calls ScreenShot back with the chosen save mode and file name.
			using (var dlg = new FormPowerScreenShot(ScreenShot))
            {
				dlg.ShowDialog();
			}
		}

		/// <summary>
		/// クリップボード処理モード
		/// </summary>
		/// <param name="clipmode"></param>
		private void ClipboardMode(bool clipmode)
		{
			// Switches all three graphs into or out of their clipboard drawing mode around a
			// capture.
			hgbTop.ClipboardMode(clipmode);
			hgbMiddle.ClipboardMode(clipmode);
			hgbBottom.ClipboardMode(clipmode);
		}

		/// <summary>
		/// スクリーンショット処理
		/// </summary>
		/// <param name="saveMode"></param>
		/// <param name="file_name"></param>
		/// <returns></returns>
		private bool ScreenShot(FormPowerScreenShot.SaveMode saveMode, string file_name)
		{
			try
			{
				switch (saveMode)
				{
				case FormPowerScreenShot.SaveMode.PNG_FILE:
				case FormPowerScreenShot.SaveMode.CLIPBOARD_BMP_FILE:
					{
						// The image stacks the info label above the table, so its height is the
						// table height plus the label height.
						var info_panel_size = tblLayoutPanel.Size;
						info_panel_size.Height += lblInfo.Height; //堅牢性に対して甘いいやりかた
						// Clipboard mode is on only for the capture and is turned off after the
						// bitmap is saved or copied.
						ClipboardMode(true);
						using (Bitmap bitmap = new Bitmap(info_panel_size.Width, info_panel_size.Height))
						{
							lblInfo.DrawToBitmap(bitmap, new Rectangle(0, 0, info_panel_size.Width, info_panel_size.Height));
							// The table goes below the label text. Mono's DrawToBitmap paints the
							// table without the graphs in it, so the table is copied from the screen,
							// once the closed file dialog has left it.
							Application.DoEvents();
							tblLayoutPanel.Refresh();
							using (Graphics g = Graphics.FromImage(bitmap))
							{
								g.CopyFromScreen(tblLayoutPanel.PointToScreen(Point.Empty), new Point(0, lblInfo.Height), tblLayoutPanel.Size);
							}
							if (saveMode == FormPowerScreenShot.SaveMode.PNG_FILE)
							{
								bitmap.Save(file_name, ImageFormat.Png);
							}
							else
							{
								Clipboard.SetImage(bitmap);
							}
						}
						ClipboardMode(false);
					}
					break;
				case FormPowerScreenShot.SaveMode.CLIPBOARD_EMF_FILE:
				case FormPowerScreenShot.SaveMode.CLIPBOARD_WMF_FILE:
					{
						// These modes capture only the table, without the info label.
						var bitmap_size = tblLayoutPanel.Size;
						using (Bitmap bitmap = new Bitmap(bitmap_size.Width, bitmap_size.Height))
						{
							Application.DoEvents();
							using (Graphics g = Graphics.FromImage(bitmap))
							{
								g.CopyFromScreen(tblLayoutPanel.PointToScreen(Point.Empty), Point.Empty, bitmap_size);
							}
							if (saveMode == FormPowerScreenShot.SaveMode.EMF_FILE)
							{
								FormPowerScreenShot.SaveEmf(tblLayoutPanel, bitmap, file_name);
							}
							else
							{
								Clipboard.SetImage(bitmap);
							}
						}
					}
					break;
				}
			}
			catch(Exception ex)
			{
				// A failure is shown as a warning and reported to the dialog as false; success
				// returns true.
				MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, ex.Message);
				return false;
			}
			return true;
		}
        #endregion

        /// <summary>
        /// ピークのレベルを見るボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnPeakLevel_Click(object sender, EventArgs e)
        {
            // The dialog is offered the full range from the first to the last record. The second
            // argument tells it whether an earlier analysis exists.
            var dataTime = new DateTime[2];
            dataTime[0] = PW336XManager.GetInstance().HarmonicsData.DateTimes[0];
            dataTime[1] = PW336XManager.GetInstance().HarmonicsData.DateTimes[PW336XManager.GetInstance().HarmonicsData.DateTimes.Count - 1];

            using (var dlg = new FormHarmonicsPeakLevel(dataTime, harmonicsPeakLevelData != null))
            {
                // Cancelling leaves the stored analysis unchanged.
                if (dlg.ShowDialog() != DialogResult.OK)
                    return;

                if (dlg.Mode == FormHarmonicsPeakLevel.ProcessMode.Exec)
                {
                    using (FormWorkingProgress waitDlg = new FormWorkingProgress())
                    {
                        var channels = new List<HarmonicsPeakLevelData.PeakDataChannel>();
                        // Only visible graphs take part, in top, middle, bottom order, and each
                        // channel gets unit data for both Level and Percent.
                        var buttons = new List<Button>();
                        if ((btnTop.Tag as PW336XSelectCH).Visible)
                            buttons.Add(btnTop);
                        if ((btnMiddle.Tag as PW336XSelectCH).Visible)
                            buttons.Add(btnMiddle);
                        if ((btnBottom.Tag as PW336XSelectCH).Visible)
                            buttons.Add(btnBottom);

                        for (int i = 0; i < buttons.Count; i++)
                        {
                            var select_ch = buttons[i].Tag as PW336XSelectCH;
                            var channel = new HarmonicsPeakLevelData.PeakDataChannel();
                            channel.Channel = select_ch.Channel;
                            channel.ChannelName = buttons[i].Text;
                            string unit;
                            channel.UnitData = mController.View.GetUnit(select_ch.Channel, PW336XReader.Unit.Level, out unit);
                            channel.Unit = unit;
                            channel.ContentUnitData = mController.View.GetUnit(select_ch.Channel, PW336XReader.Unit.Percent, out unit);
                            channels.Add(channel);
                        }

                        // The analysis runs in the progress dialog's DoWork handler and replaces
                        // harmonicsPeakLevelData with a new result for the chosen start and end
                        // times.
                        waitDlg.DoWork += (object se, System.ComponentModel.DoWorkEventArgs ev) =>
                        {
                            harmonicsPeakLevelData = new HarmonicsPeakLevelData(channels);
                            harmonicsPeakLevelData.Analyze(dlg.StartTime, dlg.EndTime);
                        };

                        waitDlg.ShowDialog();
                    }
                }
                else if (dlg.Mode == FormHarmonicsPeakLevel.ProcessMode.CalcOnly)
                {
                    // CalcOnly keeps the stored channels and results and only refreshes their unit
                    // data from the current view settings.
                    foreach (var peakChannel in harmonicsPeakLevelData.Channels)
                    {
                        string unit;
                        peakChannel.UnitData = mController.View.GetUnit(peakChannel.Channel, PW336XReader.Unit.Level, out unit);
                        peakChannel.Unit = unit;
                        peakChannel.ContentUnitData = mController.View.GetUnit(peakChannel.Channel, PW336XReader.Unit.Percent, out unit);
                    }
                }

                // Both modes end by showing the list dialog with the data name and the current
                // analysis.
                var param = new Dictionary<string, object>();
                param["DataName"] = PW336XManager.GetInstance().HarmonicsData.DataName;
                param["HarmonicsPeakLevelData"] = harmonicsPeakLevelData;
                using (var fpw336xHarmonicsPeakLevel = new FormHarmonicsPeakLevelList(param))
                {
                    fpw336xHarmonicsPeakLevel.ShowDialog();
                }
            }
        }

    }
}
