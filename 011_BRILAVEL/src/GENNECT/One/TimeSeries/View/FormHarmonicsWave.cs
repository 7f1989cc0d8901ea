/*
 * Displays recorded voltage and current waveforms on one graph, with voltage on the left Y axis
 * and current on the right, and lets the user pick a record and a time index. A data-name combo
 * and a scroll bar choose what to show. UpdatePlotsData then turns the manager singleton's
 * WaveData into WaveGraphControl series, and each series is stored in the Tag of the check control
 * for its channel. WaveEventLists is rebuilt from those controls and refilled with cursor readings
 * whenever a cursor, a series style or an axis setting changes. Load must run before any handler,
 * because it builds the child forms, the channel map and the subscriptions, and then selects the
 * first record. When the user closes the window, it and its children are only hidden, so their
 * state survives until the window is shown again.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using ImageFormat = System.Drawing.Imaging.ImageFormat;
using System.IO;
using System.Linq;
using System.Security.Permissions;
using System.Text;
using System.Windows.Forms;
using GENNECTXHelper;
using BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Helper;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using OxyPlot;
using OxyPlot.WindowsForms;
using IView = GENNECTXHelper.IView;
using IController = GENNECTXHelper.IController;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Waveform view form. Axis, cursor and layout settings are read from the shared UI settings
    /// objects, and size and horizontal range are written back through them. CSV export and
    /// screenshots reuse the series and axes the graph is currently drawing.
    /// </summary>
    public class FormHarmonicsWave : Form, IView
    {
        private HarmonicsWaveController mController;
        private FormMain mFormMain;

        /// <summary>
        /// Key strings passed to SetAxisYData, GetAxisYData and Series.KeyYAxis. The voltage
        /// channels are bound to the LeftAxis key and the current channels to the RightAxis key, so
        /// both names must stay in step with the graph control's lookups.
        /// </summary>
        private const string LeftAxis = "left";
        private const string RightAxis = "right";
        /// <summary>
        /// Time index of the sample currently plotted. It is set only in ChangeData, and is read by
        /// GetWaveValues and by the timestamp line of the CSV header.
        /// </summary>
        private int DataIndex;
        private WaveAxisSettingParam[] WaveAxisSettingParams;
        private WaveAxisSettingOther WaveAxisSettingOther;
        private WaveGraphChannelParam[] WaveGraphChannelParamsL;
        private WaveGraphChannelParam[] WaveGraphChannelParamsR;
        private WaveEventListParam WaveEventListParam;
        private FormWaveEventList formWaveEventList;
        /// <summary>
        /// Visibility of each child form at the moment the user closed this window.
        /// FormHarmonicsWave_VisibleChanged uses these flags to show the children again when this
        /// form reappears.
        /// </summary>
        private bool visibleformWaveEventList;
        private FormHarmonicsWaveCursor formHarmonicsWaveCursor;
        private bool visibleformHarmonicsWaveCursor;

        private IContainer components;
        private TextBox txtDateTime;
        private HScrollBar hsDateTime;
        private ComboBox cmbDataName;
        private GroupBox grpLeft;
        private WaveTypeCheckControl wtpU2;
        private WaveTypeCheckControl wtpU1;
        private WaveTypeCheckControl wtpU3;
        private GroupBox grpRight;
        private WaveTypeCheckControl wtpIx;
        private WaveTypeCheckControl wtpI3;
        private WaveTypeCheckControl wtpI2;
        private WaveTypeCheckControl wtpI1;
        private WaveGraphControl wgcGraph;
        private Button btnHAxisSet;
        private Button btnEventList;
        private Button btnCursorMove;
        private Button btnCSVOutput;
        private Button btnScreenShot;
        private ToolTip toolTip1;
        private CheckBox chkCursorN;
        private CheckBox chkCursorAB;
        private GroupBox groupBox1;
        private RadioButton radCursorB;
        private RadioButton radCursorA;
        private RadioButton radCursorN;
        private TextBox txtCursorNo;
        private ComboBox cmbChannel;
        private ComboBox cmbCursorItem;
        private Button btnPrevCursor;
        private Button btnNextCursor;
        private Button btnCursorLeft;
        private Button btnCursorRight;

        /// <summary>
        /// Axis objects shared with wgcGraph through SetAxisXData and SetAxisYData. They are
        /// mutated directly here (DataMin, DataMax, Min, Max, units), and the graph is then asked
        /// to reset or zoom, so the form and the graph see the same range.
        /// </summary>
        private WaveGraphControl.AxisX AxisX = new WaveGraphControl.AxisX();
        private WaveGraphControl.AxisY AxisV = new WaveGraphControl.AxisY();
        private WaveGraphControl.AxisY AxisA = new WaveGraphControl.AxisY();
        /// <summary>
        /// Maps each wired channel to the check control that shows it. LU3 and LU12 share wtpU3,
        /// whose label is switched in EnableChannelInfo, and LI12 uses wtpIx. The map is filled in
        /// Load, and a channel missing from it would make EnableChannelInfo and UpdatePlotsData
        /// throw KeyNotFoundException.
        /// </summary>
        private Dictionary<PW336XWave.Channel, Control> Channel2Control =
            new Dictionary<PW336XWave.Channel, Control>();
        /// <summary>
        /// Rows shown by the event-list child form. Row 0 only carries the 1-based N, A and B
        /// cursor positions. A row whose LineType is -1 separates the voltage rows from the current
        /// rows, and every other row holds one channel's style and readings, with its check control
        /// in Tag.
        /// </summary>
        private List<WaveEventList> WaveEventLists = new List<WaveEventList>();
        /// <summary>
        /// Maps a power-of-ten exponent to a unit-prefix string. SetVerticalAxis uses a manual
        /// ValueUnit both as the key here and as ExpRange; for example, 3 yields the kilo prefix
        /// and ExpRange 3. A ValueUnit outside these seven keys throws KeyNotFoundException.
        /// </summary>
        private Dictionary<int, string> indexToUnit = new Dictionary<int, string>
        {
            { 0, string.Empty },
            { 9, Resources.TS_TXT_UNIT_GIGA },
            { 6, Resources.TS_TXT_UNIT_MEGA },
            { 3, Resources.TS_TXT_UNIT_KILO },
            { -3, Resources.TS_TXT_UNIT_MILLI },
            { -6, Resources.TS_TXT_UNIT_MICRO },
            { -9, Resources.TS_TXT_UNIT_NANO },
        };

        /// <summary>
        /// The settings objects are taken from the UI settings singleton before
        /// InitializeComponent. Later writes such as GraphSize, StartPos and EndPos go through
        /// these fields. InitializeMVC runs last, once the controls exist.
        /// </summary>
        public FormHarmonicsWave(FormMain parent)
        {
            mFormMain = parent;
            WaveAxisSettingParams = PW336XUiSettings.GetInstance().UiParams.WaveAxisSettingParams;
            WaveAxisSettingOther = PW336XUiSettings.GetInstance().UiParams.WaveAxisSettingOther;
            WaveGraphChannelParamsL = PW336XUiSettings.GetInstance().UiParams.WaveGraphChannelParamsL;
            WaveGraphChannelParamsR = PW336XUiSettings.GetInstance().UiParams.WaveGraphChannelParamsR;
            WaveEventListParam = PW336XUiSettings.GetInstance().UiParams.WaveEventListParam;
            InitializeComponent();

            this.InitializeMVC();
        }

        /// <summary>
        /// Accepts only a HarmonicsWaveController and throws InvalidCastException for anything
        /// else, so mController is either null or that type.
        /// </summary>
        public void AddController(IController controller)
        {
            if ((controller is HarmonicsWaveController) == false)
            {
                throw new InvalidCastException("Only HarmonicsWaveController is required as IController initiation.");
            }

            this.mController = (HarmonicsWaveController)controller;
        }

        /// <summary>
        /// FactoryHarmonicsWave.Initialize receives this view. It is expected to attach the
        /// controller via AddController.
        /// </summary>
        private void InitializeMVC()
        {
            FactoryHarmonicsWave factory = new FactoryHarmonicsWave();
            factory.Initialize(this);
        }

        /// <summary>
        /// Only a user close is turned into a hide with e.Cancel. The two child forms are hidden
        /// too, after their visibility has been recorded for FormHarmonicsWave_VisibleChanged. Any
        /// other close reason lets the form close normally.
        /// </summary>
        private void FormHarmonicsWave_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (e.CloseReason == CloseReason.UserClosing)
            {
                visibleformHarmonicsWaveCursor = formHarmonicsWaveCursor.Visible;
                visibleformWaveEventList = formWaveEventList.Visible;
                if (formHarmonicsWaveCursor.Visible)
                {
                    formHarmonicsWaveCursor.Hide();
                }
                if (formWaveEventList.Visible)
                {
                    formWaveEventList.Hide();
                }
                this.Hide();
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Skipped in the designer. The child forms must exist before cmbDataName.SelectedIndex is
        /// set, because that assignment runs CmbDataName_SelectedIndexChanged, which in turn calls
        /// EnableChannelInfo on both children. WaveDataList must hold at least one record, or
        /// setting index 0 throws.
        /// </summary>
        private void FormHarmonicsWave_Load(object sender, EventArgs e)
        {
            if (DesignMode)
            {
                return;
            }

            formWaveEventList = new FormWaveEventList();
            formWaveEventList.SetParameter(WaveEventListParam);
            formWaveEventList.GraphEvent += FormWaveEventList_GraphEvent;

            formHarmonicsWaveCursor = new FormHarmonicsWaveCursor();

            // LU3 and LU12 both map to wtpU3, so the upper voltage control serves whichever of the
            // two channels the wiring reports.
            Channel2Control[PW336XWave.Channel.LU1] = wtpU1;
            Channel2Control[PW336XWave.Channel.LU2] = wtpU2;
            Channel2Control[PW336XWave.Channel.LU3] = wtpU3;
            Channel2Control[PW336XWave.Channel.LU12] = wtpU3;
            Channel2Control[PW336XWave.Channel.LI1] = wtpI1;
            Channel2Control[PW336XWave.Channel.LI2] = wtpI2;
            Channel2Control[PW336XWave.Channel.LI3] = wtpI3;
            Channel2Control[PW336XWave.Channel.LI12] = wtpIx;

            // Style parameters are assigned by position: left entries 0 to 2 go to U1 to U3, and
            // right entries 0 to 3 go to I1, I2, I3 and Ix.
            wtpU1.SetParameter(WaveGraphChannelParamsL[0]);
            wtpU2.SetParameter(WaveGraphChannelParamsL[1]);
            wtpU3.SetParameter(WaveGraphChannelParamsL[2]);
            wtpI1.SetParameter(WaveGraphChannelParamsR[0]);
            wtpI2.SetParameter(WaveGraphChannelParamsR[1]);
            wtpI3.SetParameter(WaveGraphChannelParamsR[2]);
            wtpIx.SetParameter(WaveGraphChannelParamsR[3]);

            // 初始化该部分
            AxisX.DataMin = 0;
            AxisX.DataMax = 100;
            AxisX.ResetAxis();

            AxisV.DataMin = -100;
            AxisV.DataMax = 100;
            AxisV.IsVisible = true;
            AxisV.ResetAxis(false);

            AxisA.DataMin = -100;
            AxisA.DataMax = 100;
            AxisA.IsVisible = true;
            AxisA.ResetAxis(false);

            wgcGraph.BackColor = WaveAxisSettingOther.BackColor;
            wgcGraph.GraphBackColor = WaveAxisSettingOther.GraphColor;
            wgcGraph.SetCursorColor(WaveGraphControl.ViewCursor.CursorN, WaveAxisSettingOther.CursorColorN, WaveAxisSettingOther.WidthCursorN);
            wgcGraph.SetCursorColor(WaveGraphControl.ViewCursor.CursorA, WaveAxisSettingOther.CursorColorA, WaveAxisSettingOther.WidthCursorA);
            wgcGraph.SetCursorColor(WaveGraphControl.ViewCursor.CursorB, WaveAxisSettingOther.CursorColorB, WaveAxisSettingOther.WidthCursorB);
            // 101 would be drawn if the axis spans 0..100; the cast keeps PlotCount at the axis
            // maximum until real data sets it to the sample count.
            wgcGraph.PlotCount = (int)AxisX.DataMax;

            wgcGraph.SetAxisYData(LeftAxis, AxisV);
            wgcGraph.SetAxisYData(RightAxis, AxisA);
            wgcGraph.SetAxisXData(AxisX);

            for (int i = 0; i < PW336XManager.GetInstance().WaveDataList.Count; i++)
            {
                cmbDataName.Items.Add(PW336XManager.GetInstance().WaveDataList[i].DataName);
            }

            cmbDataName.SelectedIndexChanged += CmbDataName_SelectedIndexChanged;
            hsDateTime.ValueChanged += HsDateTime_ValueChanged;

            wgcGraph.GraphEvent += WgcGraph_GraphEvent;
            btnEventList.Click += BtnEventList_Click;
            btnCursorMove.Click += BtnCursorMove_Click;
            // Setting index 0 raises SelectedIndexChanged (subscribed above) and so loads the
            // first record. The cursor-form subscription and the CSV and screenshot buttons are
            // wired only after this first load.
            cmbDataName.SelectedIndex = 0;

            formHarmonicsWaveCursor.GraphEvent += FormHarmonicsWaveCursor_GraphEvent;
            btnCSVOutput.Click += BtnCSVOutput_Click;
            btnScreenShot.Click += BtnScreenShot_Click;

            // A stored size with a zero side is treated as unset and replaced by the designer
            // size, so the ClientSize comparison below does not shrink the form to nothing.
            if (WaveAxisSettingOther.GraphSize.Width == 0 || WaveAxisSettingOther.GraphSize.Height == 0)
            {
                WaveAxisSettingOther.GraphSize = ClientSize;
            }

            // UI的语言切换
            Text = Resources.TS_TXT_WAVE_DISPLAY_TITLE;

            btnCSVOutput.Text = Resources.TS_TXT_HARMLIST_BTN_CSV;
            btnCursorMove.Text = Resources.TS_TXT_WAVE_BTN_MOVECURSOR;
            btnEventList.Text = Resources.TS_TXT_WAVE_BTN_CURSORVALUE;
            btnHAxisSet.Text = Resources.TS_TXT_WAVE_BTN_SETTING;
            btnScreenShot.Text = Resources.TS_TXT_HARMLIST_BTN_SCREENSHOT;

            grpLeft.Text = Resources.TS_TXT_WAVE_GROUP_AXIS_LEFT;
            grpRight.Text = Resources.TS_TXT_WAVE_GROUP_AXIS_RIGHT;

            wgcGraph.UnitYLeft = Resources.TS_TXT_WAVE_AXIS_TITLE_VOLTAGE;
            wgcGraph.UnitYRight = Resources.TS_TXT_WAVE_AXIS_TITLE_CURRENT;

            chkCursorN.Text = Resources.TS_TXT_WAVE_CHECK_CURSOR;
            chkCursorAB.Text = Resources.TS_TXT_WAVE_CHECK_AB_CURSOR;
            radCursorN.Text = Resources.TS_TXT_WAVE_RADIO_CURSOR;
            radCursorA.Text = Resources.TS_TXT_WAVE_RADIO_A_CURSOR;
            radCursorB.Text = Resources.TS_TXT_WAVE_RADIO_B_CURSOR;

            toolTip1.SetToolTip(btnCSVOutput, Resources.TS_TXT_WAVE_TOOLTIP_CSVEXPORT);
            toolTip1.SetToolTip(btnCursorMove, Resources.TS_TXT_WAVE_TOOLTIP_CURSORCTRL);
            toolTip1.SetToolTip(btnEventList, Resources.TS_TXT_WAVE_TOOLTIP_CURSORVALUE);
            toolTip1.SetToolTip(btnHAxisSet, Resources.TS_TXT_WAVE_TOOLTIP_SETTINGS);
            toolTip1.SetToolTip(btnScreenShot, Resources.TS_TXT_WAVE_TOOLTIP_SCREENSHOT);

            toolTip1.SetToolTip(chkCursorN, Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_DISPLAY);
            toolTip1.SetToolTip(chkCursorAB, Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_AB_DISPLAY);

            toolTip1.SetToolTip(radCursorN, Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_DEFAULT);
            toolTip1.SetToolTip(radCursorA, Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_A);
            toolTip1.SetToolTip(radCursorB, Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_B);

            toolTip1.SetToolTip(txtCursorNo, Resources.TS_TXT_WAVE_TOOLTIP_SELECT_CURSOR_POSITION);
            toolTip1.SetToolTip(cmbChannel, Resources.TS_TXT_WAVE_TOOLTIP_CH_SELECT);
            toolTip1.SetToolTip(cmbCursorItem, Resources.TS_TXT_WAVE_TOOLTIP_MOVE_SELECT_POSITION);

            toolTip1.SetToolTip(btnPrevCursor, Resources.TS_TXT_WAVE_TOOLTIP_MOVE_PREV_POSITION);
            toolTip1.SetToolTip(btnNextCursor, Resources.TS_TXT_WAVE_TOOLTIP_MOVE_NEXT_POSITION);
            toolTip1.SetToolTip(btnCursorLeft, Resources.TS_TXT_WAVE_TOOLTIP_MOVE_LEFT_POSITION);
            toolTip1.SetToolTip(btnCursorRight, Resources.TS_TXT_WAVE_TOOLTIP_MOVE_RIGHT_POSITION);

            // The designer's item list is replaced with resource strings. The order must stay the
            // same, because BtnMoveCursor_Click casts SelectedIndex straight to
            // ViewCursorMoveType.
            cmbCursorItem.Items.Clear();
            cmbCursorItem.Items.AddRange(new object[] { Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_NONE,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_MAX,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_MIN,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_LOCAL_MAX,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_LOCAL_MIN,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_ZEROCROSS_BEFORE,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_ZEROCROSS_AFTER,
            });

            if (!ClientSize.Equals(WaveAxisSettingOther.GraphSize))
            {
                ClientSize = WaveAxisSettingOther.GraphSize;
            }

            cmbCursorItem.SelectedIndex = 0;
            chkCursorN.CheckedChanged += ChkCursor_CheckedChanged;
            chkCursorAB.CheckedChanged += ChkCursor_CheckedChanged;
            radCursorN.CheckedChanged += RadioCursor_CheckedChanged;
            radCursorA.CheckedChanged += RadioCursor_CheckedChanged;
            radCursorB.CheckedChanged += RadioCursor_CheckedChanged;
            btnPrevCursor.Click += BtnMoveCursor_Click;
            btnNextCursor.Click += BtnMoveCursor_Click;
            btnCursorLeft.Click += BtnCursorLR_Click;
            btnCursorRight.Click += BtnCursorLR_Click;

            // SizeChanged is subscribed last, so the ClientSize adjustment just above is not
            // reported back to the settings by Wave_SizeChanged.
            this.SizeChanged += Wave_SizeChanged;
        }

        /// <summary>
        /// Records the client size as the saved graph size, except while minimized, when ClientSize
        /// would be the collapsed size.
        /// </summary>
        private void Wave_SizeChanged(object sender, EventArgs e)
        {
            if (this.WindowState != FormWindowState.Minimized)
            {
                WaveAxisSettingOther.GraphSize = this.ClientSize;
            }
        }

        /// <summary>
        /// Next and Previous search for a point on the channel chosen in cmbChannel, using the kind
        /// of point chosen in cmbCursorItem (whose index is cast to ViewCursorMoveType), and move
        /// the selected cursor to it. Move is +1 or -1 for the search direction. cmbChannel must
        /// have a selection, or the as-cast yields null and Channel throws.
        /// </summary>
        private void BtnMoveCursor_Click(object sender, EventArgs e)
        {
            Dictionary<string, object> values = new Dictionary<string, object>();

            if (sender == btnNextCursor)
            {
                values["Channel"] = (PW336XWave.Channel)(cmbChannel.SelectedItem as ChannelItem).Channel;
                values["ViewCursorMoveType"] = (WaveGraphControl.ViewCursorMoveType)cmbCursorItem.SelectedIndex;
                values["MoveCursor"] = GetSelectCursor();
                values["Move"] = 1;
            }
            else if (sender == btnPrevCursor)
            {
                values["Channel"] = (PW336XWave.Channel)(cmbChannel.SelectedItem as ChannelItem).Channel;
                values["ViewCursorMoveType"] = (WaveGraphControl.ViewCursorMoveType)cmbCursorItem.SelectedIndex;
                values["MoveCursor"] = GetSelectCursor();
                values["Move"] = -1;
            }
            else
            {
                return;
            }

            wgcGraph.MoveCursor(values);
            UpdateEventList();
        }

        /// <summary>
        /// Steps the selected cursor by one point, +1 for the right button and -1 for the left,
        /// without any search type, then refreshes the readings.
        /// </summary>
        private void BtnCursorLR_Click(object sender, EventArgs e)
        {
            Dictionary<string, object> values = new Dictionary<string, object>();

            if (sender == btnCursorRight)
            {
                values["MoveCursor"] = GetSelectCursor();
                values["Move"] = 1;
            }
            else if (sender == btnCursorLeft)
            {
                values["MoveCursor"] = GetSelectCursor();
                values["Move"] = -1;
            }
            else
            {
                return;
            }

            wgcGraph.MoveSelectCursor(values);
            UpdateEventList();
        }

        /// <summary>
        /// Refreshes the position box and tells the graph which cursor now has focus, so the arrow
        /// keys in ProcessDialogKey move that cursor.
        /// </summary>
        private void RadioCursor_CheckedChanged(object sender, EventArgs e)
        {
            UpdateCursorPos();
            wgcGraph.IsFocusCursor = GetSelectCursor();

            wgcGraph.Invalidate(true);
        }

        /// <summary>
        /// Shows or hides cursor N, or the A/B pair, on the graph. The event-list form is told the
        /// new visibility of both, and the position box shows "-" for a hidden selected cursor.
        /// </summary>
        private void ChkCursor_CheckedChanged(object sender, EventArgs e)
        {
            if (sender == chkCursorN)
            {
                wgcGraph.IsVisibleCursorN = chkCursorN.Checked;
                wgcGraph.Invalidate(true);
            }
            else if (sender == chkCursorAB)
            {
                wgcGraph.IsVisibleCursorAB = chkCursorAB.Checked;
                wgcGraph.Invalidate(true);
            }
            UpdateCursorPos();
            formWaveEventList.DisplayCursor(wgcGraph.IsVisibleCursorN, wgcGraph.IsVisibleCursorAB);
        }

        /// <summary>
        /// Radio A wins over B, and if neither is checked the result is CursorN. The code therefore
        /// never returns CursorNone.
        /// </summary>
        private WaveGraphControl.ViewCursor GetSelectCursor()
        {
            if (radCursorA.Checked)
            {
                return WaveGraphControl.ViewCursor.CursorA;
            }
            else if (radCursorB.Checked)
            {
                return WaveGraphControl.ViewCursor.CursorB;
            }
            return WaveGraphControl.ViewCursor.CursorN;
        }

        /// <summary>
        /// Sets a tooltip on each CheckBox and PictureBox that is a direct child of ctrl. For a
        /// CheckBox, caption is a format string whose {0} is replaced by the box's own text; a
        /// PictureBox gets caption2 unchanged. Any other child control is left alone.
        /// </summary>
        private void SetSubToolTip(Control ctrl, string caption, string caption2)
        {
            foreach (object obj in ctrl.Controls)
            {
                if (obj is CheckBox)
                {
                    toolTip1.SetToolTip(obj as Control, string.Format(caption, (obj as Control).Text));
                }
                else if (obj is PictureBox)
                {
                    toolTip1.SetToolTip(obj as Control, caption2);
                }
            }
        }

        /// <summary>
        /// Handles the SwapAB request from the event-list form. The A and B cursor positions are
        /// exchanged on the graph, then the graph is repainted and the readings are recomputed,
        /// since min and max positions depend on both cursors.
        /// </summary>
        private void FormWaveEventList_GraphEvent(object sender, WaveGraphControl.GraphEventArgs e)
        {
            if (e.Values.ContainsKey("SwapAB"))
            {
                int a = wgcGraph.CursorA;
                int b = wgcGraph.CursorB;
                wgcGraph.CursorA = b;
                wgcGraph.CursorB = a;

                wgcGraph.Invalidate(true);
                UpdateEventList();
            }
        }

        /// <summary>
        /// Forwards the values dictionary from the cursor-move form to wgcGraph.MoveCursor
        /// unchanged, so that form must use the same keys as BtnMoveCursor_Click.
        /// </summary>
        private void FormHarmonicsWaveCursor_GraphEvent(object sender, WaveGraphControl.GraphEventArgs e)
        {
            wgcGraph.MoveCursor(e.Values);
            UpdateEventList();
        }

        /// <summary>
        /// Shows the cursor form owned by this one, or brings it forward if it is already open. The
        /// visibility flag is updated so a later close and reopen restores it.
        /// </summary>
        private void BtnCursorMove_Click(object sender, EventArgs e)
        {
            if (!formHarmonicsWaveCursor.Visible)
            {
                formHarmonicsWaveCursor.Show(this);
            }
            else
            {
                formHarmonicsWaveCursor.Activate();
            }

            visibleformHarmonicsWaveCursor = formHarmonicsWaveCursor.Visible;
        }

        /// <summary>
        /// The scroll value is used directly as the time index. CmbDataName_SelectedIndexChanged
        /// sets Maximum so that the highest reachable value is Counts - 1.
        /// </summary>
        private void HsDateTime_ValueChanged(object sender, EventArgs e)
        {
            var args = new Dictionary<string, object>() {
                { "DataIndex", hsDateTime.Value }
            };
            ChangeData(args);
        }

        /// <summary>
        /// Steps run in a fixed order. "DataChange" rebuilds the channel controls and event-list
        /// rows through EnableChannelInfo before "DataIndex" replots, because UpdatePlotsData and
        /// UpdateEventList rely on those rows. The wait cursor is set on the main form around both
        /// steps.
        /// </summary>
        private void ChangeData(Dictionary<string, object> args)
        {
            mFormMain.Cursor = Cursors.WaitCursor;

            if (args.ContainsKey("DataChange"))
            {
                EnableChannelInfo();
            }

            if (args.ContainsKey("DataIndex"))
            {
                DataIndex = (int)args["DataIndex"];
                txtDateTime.Text = PW336XManager.GetInstance().WaveData.DateTimes[DataIndex].ToString(ConstantPW336X.DateTimeFormat);

                UpdatePlotsData();
            }

            mFormMain.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Builds event-list rows from the check state rather than the wiring. Row 0 is blank, then
        /// come the checked voltage controls, then the checked current controls in the order I1,
        /// I2, Ix, I3. The separator row (LineType -1) is added only when both axes have at least
        /// one checked channel.
        /// </summary>
        private List<WaveEventList> ResetEventList()
        {
            List<WaveEventList> ret = new List<WaveEventList>();
            bool div = false;
            ret.Add(new WaveEventList());
            if (LeftAxisCounts() > 0)
            {
                WaveTypeCheckControl[] wtps = { wtpU1, wtpU2, wtpU3 };
                div = true;

                for (int i = 0; i < wtps.Length; i++)
                {
                    if (wtps[i].GetCheck())
                    {
                        ret.Add(new WaveEventList()
                        {
                            ChannelName = wtps[i].LabelText,
                            Axis = wgcGraph.GetAxisYData(LeftAxis),
                            Tag = wtps[i],
                        });
                    }
                }
            }
            if (RightAxisCounts() > 0)
            {
                WaveTypeCheckControl[] wtps = { wtpI1, wtpI2, wtpIx, wtpI3 };

                if (div)
                {
                    ret.Add(new WaveEventList()
                    {
                        LineType = -1,
                    });
                }

                for (int i = 0; i < wtps.Length; i++)
                {
                    if (wtps[i].GetCheck())
                    {
                        ret.Add(new WaveEventList()
                        {
                            ChannelName = wtps[i].LabelText,
                            Axis = wgcGraph.GetAxisYData(RightAxis),
                            Tag = wtps[i],
                        });
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Rebuilds the channel controls for a new record. Every control is disabled, and each
        /// channel listed in WiringChannels is enabled and given an event-list row on its axis. The
        /// cursor form and cmbChannel are then fed the same channels.
        /// </summary>
        private void EnableChannelInfo()
        {
            PW336XWave.Channel[] chs = PW336XManager.GetInstance().WaveData.WiringChannels;

            wtpU1.Enabled = false;
            wtpU2.Enabled = false;
            wtpU3.Enabled = false;
            wtpI1.Enabled = false;
            wtpI2.Enabled = false;
            wtpI3.Enabled = false;
            wtpIx.Enabled = false;
            bool div = false;
            WaveEventLists.Clear();
            WaveEventLists.Add(new WaveEventList());
            // A separator row is inserted just before the first channel whose enum value is at or
            // above LI1. This relies on the current channels following the voltage channels in the
            // enum and in the wiring array.
            for (int i = 0; i < chs.Length; i++)
            {
                WaveEventList chsList = new WaveEventList();
                switch (chs[i])
                {
                case PW336XWave.Channel.LU1:
                    wtpU1.Enabled = true;
                    chsList.ChannelName = wtpU1.LabelText;
                    chsList.Axis = wgcGraph.GetAxisYData(LeftAxis);
                    break;

                case PW336XWave.Channel.LU2:
                    wtpU2.Enabled = true;
                    chsList.ChannelName = wtpU2.LabelText;
                    chsList.Axis = wgcGraph.GetAxisYData(LeftAxis);
                    break;

                case PW336XWave.Channel.LU3:
                    // The U3 control is relabelled to match the channel the wiring reports, so the
                    // event list and the screenshot legend read LabelText directly.
                    wtpU3.LabelText = "U3";
                    wtpU3.Enabled = true;
                    chsList.ChannelName = wtpU3.LabelText;
                    chsList.Axis = wgcGraph.GetAxisYData(LeftAxis);
                    break;

                case PW336XWave.Channel.LU12:
                    wtpU3.LabelText = "U12";
                    wtpU3.Enabled = true;
                    chsList.ChannelName = wtpU3.LabelText;
                    chsList.Axis = wgcGraph.GetAxisYData(LeftAxis);
                    break;

                case PW336XWave.Channel.LI1:
                    wtpI1.Enabled = true;
                    chsList.ChannelName = wtpI1.LabelText;
                    chsList.Axis = wgcGraph.GetAxisYData(RightAxis);
                    break;

                case PW336XWave.Channel.LI2:
                    wtpI2.Enabled = true;
                    chsList.ChannelName = wtpI2.LabelText;
                    chsList.Axis = wgcGraph.GetAxisYData(RightAxis);
                    break;

                case PW336XWave.Channel.LI3:
                    wtpI3.Enabled = true;
                    chsList.ChannelName = wtpI3.LabelText;
                    chsList.Axis = wgcGraph.GetAxisYData(RightAxis);
                    break;

                case PW336XWave.Channel.LI12:
                    wtpIx.Enabled = true;
                    chsList.ChannelName = wtpIx.LabelText;
                    chsList.Axis = wgcGraph.GetAxisYData(RightAxis);
                    break;
                }
                if (chs[i] >= PW336XWave.Channel.LI1 && !div)
                {
                    div = true;
                    WaveEventLists.Add(new WaveEventList()
                    {
                        LineType = -1,
                    });
                }

                chsList.Tag = Channel2Control[chs[i]];
                WaveEventLists.Add(chsList);
            }
            grpLeft.Refresh();
            grpRight.Refresh();

            // Check() is called on every mapped control, including disabled ones; wtpU3 is called
            // twice because two channels share it.
            foreach (var pair in Channel2Control)
            {
                (pair.Value as WaveTypeCheckControl).Check();
            }

            formWaveEventList.SetWaveEventLists(WaveEventLists);
            formHarmonicsWaveCursor.SetChannel(chs);

            // Fixes the order of the channel combo. LI12 comes before LI3, matching the order of
            // the right-hand controls I1, I2, Ix, I3. For example, wiring {LI1, LU1, LI3} lists
            // LU1, LI1, LI3.
            PW336XWave.Channel[] priorityCH =
            {
                PW336XWave.Channel.LU1,
                PW336XWave.Channel.LU2,
                PW336XWave.Channel.LU3,
                PW336XWave.Channel.LU12,
                PW336XWave.Channel.LI1,
                PW336XWave.Channel.LI2,
                PW336XWave.Channel.LI12,
                PW336XWave.Channel.LI3,
            };

            cmbChannel.Items.Clear();
            for (int i = 0; i < priorityCH.Length; i++)
            {
                int ind = Array.FindIndex(chs, x => priorityCH[i] == x);
                if (ind > -1)
                {
                    cmbChannel.Items.Add(new ChannelItem(
                        chs[ind],
                        PW336XManager.GetInstance().WaveData.ChannelNo2Name[chs[ind]]
                        ));
                }
            }
            // The combo must hold at least one entry here, so the wiring needs at least one of the
            // eight listed channels; setting index 0 on an empty combo throws.
            cmbChannel.SelectedIndex = 0;

            SetSubToolTip(wtpU1, Resources.TS_TXT_WAVE_TOOLTIP_CHECK_SETTING, Resources.TS_TXT_WAVE_TOOLTIP_ITEM_SETTING);
            SetSubToolTip(wtpU2, Resources.TS_TXT_WAVE_TOOLTIP_CHECK_SETTING, Resources.TS_TXT_WAVE_TOOLTIP_ITEM_SETTING);
            SetSubToolTip(wtpU3, Resources.TS_TXT_WAVE_TOOLTIP_CHECK_SETTING, Resources.TS_TXT_WAVE_TOOLTIP_ITEM_SETTING);
            SetSubToolTip(wtpI1, Resources.TS_TXT_WAVE_TOOLTIP_CHECK_SETTING, Resources.TS_TXT_WAVE_TOOLTIP_ITEM_SETTING);
            SetSubToolTip(wtpI2, Resources.TS_TXT_WAVE_TOOLTIP_CHECK_SETTING, Resources.TS_TXT_WAVE_TOOLTIP_ITEM_SETTING);
            SetSubToolTip(wtpIx, Resources.TS_TXT_WAVE_TOOLTIP_CHECK_SETTING, Resources.TS_TXT_WAVE_TOOLTIP_ITEM_SETTING);
            SetSubToolTip(wtpI3, Resources.TS_TXT_WAVE_TOOLTIP_CHECK_SETTING, Resources.TS_TXT_WAVE_TOOLTIP_ITEM_SETTING);

            // 表示軸をセットする
            AxisV.IsVisible = wtpU1.Enabled || wtpU2.Enabled || wtpU3.Enabled;
        }

        /// <summary>
        /// The scroll handler is detached while Minimum, Maximum and Value are reset, so these
        /// writes cannot start a ChangeData with a stale index. One ChangeData then performs both
        /// the channel rebuild and the replot at index 0.
        /// </summary>
        private void CmbDataName_SelectedIndexChanged(object sender, EventArgs e)
        {
            PW336XManager.GetInstance().SelectWaveData(cmbDataName.Items[cmbDataName.SelectedIndex] as string);

            hsDateTime.ValueChanged -= HsDateTime_ValueChanged;
            hsDateTime.Minimum = 0;
            // A scroll bar can reach at most Maximum - LargeChange + 1. For example, with Counts
            // 10 and LargeChange 10, Maximum is 18 and the highest value is 18 - 10 + 1 = 9, the
            // last sample index.
            hsDateTime.Maximum = PW336XManager.GetInstance().WaveData.Counts + hsDateTime.LargeChange - 2;
            hsDateTime.Value = 0;
            var args = new Dictionary<string, object>() {
                { "DataChange", true },
                { "DataIndex", 0 }
            };
            ChangeData(args);
            hsDateTime.ValueChanged += HsDateTime_ValueChanged;
        }

        /// <summary>
        /// Replots the sample at DataIndex. Axis units are reset from the record and the ranges
        /// from the settings, the old series are cleared and one series is built per wired channel.
        /// Each axis's observed extent is then turned into an auto range before the axes are
        /// rebuilt and the readings recomputed.
        /// </summary>
        private void UpdatePlotsData()
        {
            PW336XManager.PW336XManageWave lean = PW336XManager.GetInstance().WaveData;

            AxisX.DataMin = 0;
            AxisX.DataMax = lean.Counts - 1;
            AxisV.Unit = lean.SVDateTime.ChannelUnits["U"].Unit;
            AxisV.DigitNumber = lean.SVDateTime.ChannelUnits["U"].DigitNumber;
            AxisV.SubUnit = lean.SVDateTime.ChannelUnits["U"].SubUnit;
            AxisV.SubUnitScale = lean.SVDateTime.ChannelUnits["U"].SubUnitScale;
            AxisA.Unit = lean.SVDateTime.ChannelUnits["I"].Unit;
            AxisA.DigitNumber = lean.SVDateTime.ChannelUnits["I"].DigitNumber;
            AxisA.SubUnit = lean.SVDateTime.ChannelUnits["I"].SubUnit;
            AxisA.SubUnitScale = lean.SVDateTime.ChannelUnits["I"].SubUnitScale;

            AxisV.DataMin = WaveAxisSettingParams[0].Min;
            AxisV.DataMax = WaveAxisSettingParams[0].Max;
            AxisA.DataMin = WaveAxisSettingParams[1].Min;
            AxisA.DataMax = WaveAxisSettingParams[1].Max;
            // The extents start at opposite extremes, so the first Math.Min and Math.Max take the
            // data's own values. An extent still at Double.MaxValue afterwards means no series
            // landed on that axis.
            AxisV.ActualDataMin = Double.MaxValue;
            AxisV.ActualDataMax = Double.MinValue;
            AxisA.ActualDataMin = Double.MaxValue;
            AxisA.ActualDataMax = Double.MinValue;

            wgcGraph.ClearSeries();

            // Every Tag is cleared first, so a control whose channel is not in this record has no
            // series. Axis_CheckedChanged, Axis_Setting and UpdateEventList all skip a control
            // with no series in Tag.
            foreach (var item in Channel2Control)
            {
                item.Value.Tag = null;
            }

            for (int i = 0; i < lean.WiringChannels.Length; i++)
            {
                PW336XWave.Channel ch = lean.WiringChannels[i];
                // A channel with no values at this index is skipped entirely: no series and no
                // Tag.
                float[] fs = lean.GetWaveValues(ch, DataIndex);
                if (fs != null)
                {
                    WaveGraphControl.Series series = new WaveGraphControl.Series();
                    series.Channel = ch;
                    switch (ch)
                    {
                    case PW336XWave.Channel.LU1:
                    case PW336XWave.Channel.LU2:
                    case PW336XWave.Channel.LU3:
                    case PW336XWave.Channel.LU12:
                        series.KeyYAxis = LeftAxis;
                        AxisV.ActualDataMin = Math.Min(fs.Min(), AxisV.ActualDataMin);
                        AxisV.ActualDataMax = Math.Max(fs.Max(), AxisV.ActualDataMax);
                        series.Points.AddRange(fs);
                        break;

                    case PW336XWave.Channel.LI1:
                    case PW336XWave.Channel.LI2:
                    case PW336XWave.Channel.LI3:
                    case PW336XWave.Channel.LI12:
                        series.KeyYAxis = RightAxis;
                        AxisA.ActualDataMin = Math.Min(fs.Min(), AxisA.ActualDataMin);
                        AxisA.ActualDataMax = Math.Max(fs.Max(), AxisA.ActualDataMax);
                        series.Points.AddRange(fs);
                        break;
                    }
                    Channel2Control[ch].Tag = series;

                    SetSeriesInfo(Channel2Control[ch] as WaveTypeCheckControl, series);
                    // The X range and PlotCount come from the first wired channel's sample count,
                    // and only if that channel has values; the other series are assumed to be the
                    // same length.
                    if (i == 0)
                    {
                        AxisX.DataMax = fs.Length - 1;
                        wgcGraph.PlotCount = fs.Length;
                    }
                    wgcGraph.SetSeries(series);
                }
            }

            double[] vs = new double[2];
            // When an axis has no data, a nominal range of -1 to +1 is passed to the auto-scaler
            // instead of the sentinel values.
            if (AxisV.ActualDataMin == Double.MaxValue)
            {
                vs[0] = -1;
                vs[1] = +1;
            }
            else
            {
                vs[0] = AxisV.ActualDataMin;
                vs[1] = AxisV.ActualDataMax;
            }
            vs = AutoScaleRange.CalcAutoScaleRange(AutoScaleRange.AutoScaleType.SmallMargin, vs, new float[] { float.NaN, float.NaN }, null, 0, 0);
            AxisV.ActualDataMin = vs[0];
            AxisV.ActualDataMax = vs[1];
            if (AxisA.ActualDataMin == Double.MaxValue)
            {
                vs[0] = -1;
                vs[1] = +1;
            }
            else
            {
                vs[0] = AxisA.ActualDataMin;
                vs[1] = AxisA.ActualDataMax;
            }
            vs = AutoScaleRange.CalcAutoScaleRange(AutoScaleRange.AutoScaleType.SmallMargin, vs, new float[] { float.NaN, float.NaN }, null, 0, 0);
            AxisA.ActualDataMin = vs[0];
            AxisA.ActualDataMax = vs[1];

            // The X axis is reset before SetVerticalAxis, so that a saved StartPos and EndPos
            // applied inside it take precedence over the full range.
            AxisX.ResetAxis();
            SetVerticalAxis();
            wgcGraph.ResetPlot();

            UpdateEventList();
        }

        /// <summary>
        /// Opens the axis dialog on the current state. The visible X range is stored 1-based, so
        /// sample index 0 becomes 1 and 0 can mean unset in SetVerticalAxis. The dialog also
        /// receives the point count, the minimum form size, the screen size and both axes' default
        /// exponent ranges.
        /// </summary>
        private void BtnHAxisSet_Click(object sender, EventArgs e)
        {
            WaveGraphControl.AxisX axisX = wgcGraph.GetAxisXData();

            Dictionary<string, object> optional = new Dictionary<string, object>();
            WaveAxisSettingOther.StartPos = (int)axisX.Min + 1;
            WaveAxisSettingOther.EndPos = (int)axisX.Max + 1;
            WaveAxisSettingOther.GraphSize = ClientSize;
            optional["pointsMax"] = wgcGraph.PlotCount;
            optional["formMin"] = MinimumSize;
            optional["formMax"] = Screen.FromHandle(Handle).Bounds.Size;
            optional["leftExpRange"] = wgcGraph.GetAxisYData(LeftAxis).DefExpRange;
            optional["rightExpRange"] = wgcGraph.GetAxisYData(RightAxis).DefExpRange;
            using (FormWaveAxisSetting dlg = new FormWaveAxisSetting(WaveAxisSettingParams, WaveAxisSettingOther, optional))
            {
                // UpdateGraph lets the dialog preview changes live. The handler is detached before
                // disposal, and OK applies the settings one more time.
                dlg.UpdateGraph += Dlg_UpdateGraph;

                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    SetVerticalAxis();
                    UpdateEventList();
                }

                dlg.UpdateGraph -= Dlg_UpdateGraph;
            }
        }

        private void Dlg_UpdateGraph(object sender, EventArgs e)
        {
            SetVerticalAxis();
            UpdateEventList();
        }

        /// <summary>
        /// Applies the axis and appearance settings to the graph. For each axis it sets a manual or
        /// auto range, a manual or auto gauge step (0 means automatic), and a manual or
        /// record-derived value format. It then rebuilds the grid and reference lines, sets
        /// colours, cursor styles and the saved horizontal range, and finally the saved form size.
        /// </summary>
        private void SetVerticalAxis()
        {
            PW336XManager.PW336XManageWave lean = PW336XManager.GetInstance().WaveData;

            wgcGraph.SelectFont = WaveAxisSettingOther.TextSize;
            wgcGraph.GraphBorderWidth = WaveAxisSettingOther.GraphBorderWidth;
            wgcGraph.GraphBorderColor = WaveAxisSettingOther.GraphBorderColor;
            wgcGraph.GaugeXColor =WaveAxisSettingOther.GaugeColor;

            wgcGraph.IsFocusCursor = GetSelectCursor();

            // With a manual range, the settings' Min and Max become the data range and
            // ResetAxis(false) keeps it. With auto range, ResetAxis(true) is used.
            if (!WaveAxisSettingParams[0].IsAxisAuto)
            {
                AxisV.DataMin = WaveAxisSettingParams[0].Min;
                AxisV.DataMax = WaveAxisSettingParams[0].Max;
                AxisV.ResetAxis(false);
                if (WaveAxisSettingParams[0].IsAutoUnit)
                {
                    AxisV.GaugeStep = 0;
                }
                else
                {
                    AxisV.GaugeStep = WaveAxisSettingParams[0].UnitValue;
                }
            }
            else
            {
                AxisV.ResetAxis(true);
                AxisV.GaugeStep = 0;
            }

            if (!WaveAxisSettingParams[1].IsAxisAuto)
            {
                AxisA.DataMin = WaveAxisSettingParams[1].Min;
                AxisA.DataMax = WaveAxisSettingParams[1].Max;
                AxisA.ResetAxis(false);
                if (WaveAxisSettingParams[1].IsAutoUnit)
                {
                    AxisA.GaugeStep = 0;
                }
                else
                {
                    AxisA.GaugeStep = WaveAxisSettingParams[1].UnitValue;
                }
            }
            else
            {
                AxisA.ResetAxis(true);
                AxisA.GaugeStep = 0;
            }

            // An automatic value format uses the record's digit count and prefix with ExpRange 0.
            // A manual one takes ValueDigit, and ValueUnit picks both the prefix from indexToUnit
            // and ExpRange.
            if (WaveAxisSettingParams[0].IsAutoValue)
            {
                AxisV.DigitNumber = lean.SVDateTime.ChannelUnits["U"].DigitNumber;
                AxisV.SubUnit = lean.SVDateTime.ChannelUnits["U"].SubUnit;
                AxisV.ExpRange = 0;
            }
            else
            {
                AxisV.DigitNumber = WaveAxisSettingParams[0].ValueDigit;
                AxisV.SubUnit = indexToUnit[WaveAxisSettingParams[0].ValueUnit];
                AxisV.ExpRange = WaveAxisSettingParams[0].ValueUnit;
            }
            if (WaveAxisSettingParams[1].IsAutoValue)
            {
                AxisA.DigitNumber = lean.SVDateTime.ChannelUnits["I"].DigitNumber;
                AxisA.SubUnit = lean.SVDateTime.ChannelUnits["I"].SubUnit;
                AxisA.ExpRange = 0;
            }
            else
            {
                AxisA.DigitNumber = WaveAxisSettingParams[1].ValueDigit;
                AxisA.SubUnit = indexToUnit[WaveAxisSettingParams[1].ValueUnit];
                AxisA.ExpRange = WaveAxisSettingParams[1].ValueUnit;
            }

            // Grid and reference lines are cleared and re-added on every call, so settings removed
            // in the dialog disappear. Settings index 0 is bound to the left axis and every other
            // index to the right.
            wgcGraph.ClearGridLines();
            wgcGraph.ClearRefLines();
            {
                WaveGraphControl.GridLine grid;
                for (int i = 0; i < WaveAxisSettingParams.Length; i++)
                {
                    string keyYAxis = (i == 0) ? LeftAxis : RightAxis;

                    if (WaveAxisSettingParams[i].IsGrid)
                    {
                        grid = new WaveGraphControl.GridLine()
                        {
                            KeyYAxis = keyYAxis,
                            Drawtype = WaveAxisSettingParams[i].GridLineStyle,
                            LineColor = WaveAxisSettingParams[i].GridColor,
                        };

                        wgcGraph.SetGridLine(grid);
                    }

                    for (int j = 0; j < WaveAxisSettingParams[i].WaveAxisSettingRefLines.Length; j++)
                    {
                        WaveAxisSettingParam.WaveAxisSettingRefLine setting = WaveAxisSettingParams[i].WaveAxisSettingRefLines[j];
                        if (setting.IsVisible)
                        {
                            WaveGraphControl.RefLine line = new WaveGraphControl.RefLine()
                            {
                                KeyYAxis = keyYAxis,
                                Drawtype = setting.LineStyle,
                                LineColor = setting.LineColor,
                                Value = setting.Value,
                            };

                            wgcGraph.SetRefLine(line);
                        }
                    }
                }
            }
            wgcGraph.BackColor = WaveAxisSettingOther.BackColor;
            wgcGraph.GraphBackColor = WaveAxisSettingOther.GraphColor;
            wgcGraph.LeftGaugeColor = WaveAxisSettingParams[0].GetGaugeColor();
            wgcGraph.RightGaugeColor = WaveAxisSettingParams[1].GetGaugeColor();
            wgcGraph.IsSelectCursor = WaveAxisSettingOther.SelectCursor;
            wgcGraph.IsVisibleCursorLineN = WaveAxisSettingOther.CursorLineN;
            wgcGraph.IsVisibleCursorLineAB = WaveAxisSettingOther.CursorLineAB;
            wgcGraph.IsCursorTextWhite = WaveAxisSettingOther.CursorTextWhite;
            wgcGraph.SetCursorColor(WaveGraphControl.ViewCursor.CursorN, WaveAxisSettingOther.CursorColorN, WaveAxisSettingOther.WidthCursorN);
            wgcGraph.SetCursorColor(WaveGraphControl.ViewCursor.CursorA, WaveAxisSettingOther.CursorColorA, WaveAxisSettingOther.WidthCursorA);
            wgcGraph.SetCursorColor(WaveGraphControl.ViewCursor.CursorB, WaveAxisSettingOther.CursorColorB, WaveAxisSettingOther.WidthCursorB);

            wgcGraph.IsGaugeOff = WaveAxisSettingOther.IsGaugeOff;

            // StartPos and EndPos are 1-based; converting back subtracts 1. For example, a stored
            // 1..100 becomes 0..99. If either value is 0 the axis keeps the range it already had.
            if (WaveAxisSettingOther.StartPos != 0 && WaveAxisSettingOther.EndPos != 0)
            {
                wgcGraph.SetupAxisX(WaveAxisSettingOther.StartPos - 1, WaveAxisSettingOther.EndPos - 1);
            }

            wgcGraph.ResetArea();

            if (!WaveAxisSettingOther.GraphSize.Equals(ClientSize))
            {
                ClientSize = WaveAxisSettingOther.GraphSize;
            }
        }

        /// <summary>
        /// Acts only when the control's Tag holds a series, meaning its channel has data. The
        /// series visibility follows the control's channel parameter, and the event list is rebuilt
        /// from the current check states and refreshed before the graph is repainted.
        /// </summary>
        private void Axis_CheckedChanged(object sender, EventArgs e)
        {
            WaveTypeCheckControl ctrl = sender as WaveTypeCheckControl;
            if (ctrl.Tag != null)
            {
                WaveGraphControl.Series series = ctrl.Tag as WaveGraphControl.Series;
                if (series != null)
                {
                    series.IsVisible = ctrl.WaveGraphChannelP.Visible;
                    WaveEventLists = ResetEventList();
                    formWaveEventList.SetWaveEventLists(WaveEventLists);
                    UpdateEventList();
                    wgcGraph.Invalidate(false);
                }
            }
        }

        /// <summary>
        /// Copies visibility, line and marker style from a channel parameter to its series. It is
        /// used when the series is built and again after the control's Setting event.
        /// </summary>
        private void SetSeriesInfo(WaveTypeCheckControl ctrl, WaveGraphControl.Series series)
        {
            series.IsVisible = ctrl.WaveGraphChannelP.Visible;
            series.Drawtype = ctrl.WaveGraphChannelP.PenStyle;
            series.Drawmark = ctrl.WaveGraphChannelP.MarkStyle;
            series.LineColor = ctrl.WaveGraphChannelP.PenColor;
            series.LineWidth = ctrl.WaveGraphChannelP.PenWidth;
            series.MarkColor = ctrl.WaveGraphChannelP.GetMarkColor();
            series.MarkSize = ctrl.WaveGraphChannelP.MarkSize;
        }

        /// <summary>
        /// Handles a control's Setting event. The edited channel style is pushed into that
        /// control's series, and the event list is refreshed because its rows copy the same style.
        /// </summary>
        private void Axis_Setting(object sender, EventArgs e)
        {
            WaveTypeCheckControl ctrl = sender as WaveTypeCheckControl;
            if (ctrl.Tag != null)
            {
                WaveGraphControl.Series series = ctrl.Tag as WaveGraphControl.Series;
                if (series != null)
                {
                    SetSeriesInfo(ctrl, series);

                    UpdateEventList();
                    wgcGraph.Invalidate(false);
                }
            }
        }

        /// <summary>
        /// Only the first key found is handled, tested in the order below, so a dictionary that
        /// carries several keys triggers a single action.
        /// </summary>
        private void WgcGraph_GraphEvent(object sender, WaveGraphControl.GraphEventArgs e)
        {
            if (e.Values.ContainsKey("ResetPlot"))
            {
                ResetPlot(true);
            }
            else if (e.Values.ContainsKey("ResetVertical"))
            {
                ResetVertical();
            }
            else if (e.Values.ContainsKey("ZoomUp"))
            {
                ZoomUp();
            }
            else if (e.Values.ContainsKey("ZoomDown"))
            {
                ZoomDown();
            }
            else if (e.Values.ContainsKey("DegreePos"))
            {
                UpdateEventList();
            }
            else if (e.Values.ContainsKey("VisibleCursor"))
            {
                UpdateVisibleCursor((int)e.Values["VisibleCursor"]);
            }
            else if (e.Values.ContainsKey("ChangeCursor"))
            {
                ChangeCursor((int)e.Values["ChangeCursor"]);
            }
        }

        /// <summary>
        /// With all set to false the horizontal zoom survives; the handler above always passes
        /// true. Each vertical axis resets in auto or manual mode according to its setting.
        /// </summary>
        private void ResetPlot(bool all)
        {
            if (all)
            {
                AxisX.ResetAxis();
            }
            AxisV.ResetAxis(WaveAxisSettingParams[0].IsAxisAuto);
            AxisA.ResetAxis(WaveAxisSettingParams[1].IsAxisAuto);
            wgcGraph.ResetPlot();
        }

        /// <summary>
        /// Narrows the view by a quarter of its range on each side, with the quarter truncated and
        /// the result clamped to the data. For a view of 0..100 with Range 100, the quarter is 25
        /// and the view becomes 25..75. A Range of 1 or less, or a quarter that truncates to 0 (a
        /// Range below 4), leaves the range unchanged.
        /// </summary>
        private void ZoomUp()
        {
            if (AxisX.Range > 1)
            {
                double _span = (int)(AxisX.Range / 4);
                if (_span > 0)
                {
                    double _min = Math.Max(AxisX.Min + _span, AxisX.DataMin);
                    double _max = Math.Min(AxisX.Max - _span, AxisX.DataMax);
                    AxisX.Min = _min;
                    AxisX.Max = _max;
                }
            }
            wgcGraph.ZoomHorizontal();
        }

        /// <summary>
        /// Widens the view by half its range on each side, clamped to the data. For example, 25..75
        /// with Range 50 becomes 0..100. A Range of 1 or less instead grows by one point on each
        /// side.
        /// </summary>
        private void ZoomDown()
        {
            if (AxisX.Range > 1)
            {
                double _span = (int)(AxisX.Range / 2);
                if (_span > 0)
                {
                    double _min = Math.Max(AxisX.Min - _span, AxisX.DataMin);
                    double _max = Math.Min(AxisX.Max + _span, AxisX.DataMax);
                    AxisX.Min = _min;
                    AxisX.Max = _max;
                }
            }
            else
            {
                double _min = Math.Max(AxisX.Min - 1, AxisX.DataMin);
                double _max = Math.Min(AxisX.Max + 1, AxisX.DataMax);
                AxisX.Min = _min;
                AxisX.Max = _max;
            }
            wgcGraph.ZoomHorizontal();
        }

        /// <summary>
        /// Resets only the Y axes, according to their auto settings, and repaints without changing
        /// the horizontal zoom.
        /// </summary>
        private void ResetVertical()
        {
            AxisV.ResetAxis(WaveAxisSettingParams[0].IsAxisAuto);
            AxisA.ResetAxis(WaveAxisSettingParams[1].IsAxisAuto);
            wgcGraph.Invalidate();
        }

        /// <summary>
        /// Shows the event-list form owned by this one, or activates it if it is already open. The
        /// recorded flag lets close and reopen restore it.
        /// </summary>
        private void BtnEventList_Click(object sender, EventArgs e)
        {
            if (!formWaveEventList.Visible)
            {
                formWaveEventList.Owner = this;
                formWaveEventList.Show(this);
            }
            else
            {
                formWaveEventList.Activate();
            }

            visibleformWaveEventList = formWaveEventList.Visible;
        }

        /// <summary>
        /// Row 0 receives the three cursor positions as 1-based numbers. Each other row that is not
        /// a separator and whose control holds a series gets the control's current style, the
        /// values at N, A and B, and the minimum and maximum between A and B inclusive, with
        /// 1-based positions. For example, A = 5 and B = 2 scan indices 2 to 5, and a minimum at
        /// index 3 is reported as 4.
        /// </summary>
        private void UpdateEventList()
        {
            WaveEventLists[0].CursorN = wgcGraph.CursorN + 1;
            WaveEventLists[0].CursorA = wgcGraph.CursorA + 1;
            WaveEventLists[0].CursorB = wgcGraph.CursorB + 1;

            int posN = wgcGraph.CursorN;
            int posA = wgcGraph.CursorA;
            int posB = wgcGraph.CursorB;
            int startPos = Math.Min(posA, posB);
            int endPos = Math.Max(posA, posB);

            for (int i = 1; i < WaveEventLists.Count; i++)
            {
                WaveEventList chs = WaveEventLists[i];
                if (chs.LineType >= 0)
                {
                    WaveTypeCheckControl wtp = WaveEventLists[i].Tag as WaveTypeCheckControl;
                    if (wtp != null)
                    {
                        WaveGraphControl.Series series = wtp.Tag as WaveGraphControl.Series;
                        if (series != null)
                        {
                            chs.LineType = wtp.WaveGraphChannelP.PenStyle;
                            chs.LineWidth = wtp.WaveGraphChannelP.PenWidth;
                            chs.LineColor = wtp.WaveGraphChannelP.PenColor;
                            chs.Drawmark = wtp.WaveGraphChannelP.MarkStyle;
                            chs.MarkColor = wtp.WaveGraphChannelP.GetMarkColor();
                            chs.MarkSize = wtp.WaveGraphChannelP.MarkSize;
                            chs.CursorN = series.Points[posN];
                            chs.CursorA = series.Points[posA];
                            chs.CursorB = series.Points[posB];
                            chs.Min = chs.Max = series.Points[startPos];
                            chs.MinPos = chs.MaxPos = startPos + 1; // "N"へ
                            // The upper bound is clamped to the last point; on a tie the earlier
                            // position is kept, because only a strictly smaller or larger value
                            // replaces it.
                            for (int j = startPos + 1; j <= Math.Min(endPos, series.Points.Count - 1); j++)
                            {
                                if (series.Points[j] < chs.Min)
                                {
                                    chs.Min = series.Points[j];
                                    chs.MinPos = j + 1; // "N"へ
                                }
                                if (series.Points[j] > chs.Max)
                                {
                                    chs.Max = series.Points[j];
                                    chs.MaxPos = j + 1; // "N"へ
                                }
                            }
                        }
                    }
                }
            }
            formWaveEventList.UpdateEventList();
            UpdateCursorPos();
        }

        /// <summary>
        /// Shows the 1-based position of the selected cursor, for example index 0 as "1". A hidden
        /// cursor is shown as "-" instead: the A/B visibility applies when A or B is selected, and
        /// N's visibility when N is selected.
        /// </summary>
        private void UpdateCursorPos()
        {
            string posN = string.Empty;
            WaveGraphControl.ViewCursor chsPos = GetSelectCursor();
            posN = (wgcGraph.GetCursorPosition(GetSelectCursor()) + 1).ToString();
            if (chsPos == WaveGraphControl.ViewCursor.CursorA || chsPos == WaveGraphControl.ViewCursor.CursorB)
            {
                if (wgcGraph.IsVisibleCursorAB == false)
                {
                    posN = "-";
                }
            }
            else
            {
                if (chsPos == WaveGraphControl.ViewCursor.CursorN && wgcGraph.IsVisibleCursorN == false)
                {
                    posN = "-";
                }
            }
            txtCursorNo.Text = posN;
        }

        /// <summary>
        /// Mirrors a visibility change made on the graph itself. The value 3 syncs the N checkbox
        /// and 1 syncs the A/B checkbox. The handler is detached while syncing, so writing the
        /// checkbox does not push the same value back to the graph.
        /// </summary>
        private void UpdateVisibleCursor(int cursor)
        {
            if (cursor == 3)
            {
                chkCursorN.CheckedChanged -= ChkCursor_CheckedChanged;
                chkCursorN.Checked = wgcGraph.IsVisibleCursorN;
                chkCursorN.CheckedChanged += ChkCursor_CheckedChanged;
            }
            else if (cursor == 1)
            {
                chkCursorAB.CheckedChanged -= ChkCursor_CheckedChanged;
                chkCursorAB.Checked = wgcGraph.IsVisibleCursorAB;
                chkCursorAB.CheckedChanged += ChkCursor_CheckedChanged;
            }
            UpdateEventList();

            formWaveEventList.DisplayCursor(wgcGraph.IsVisibleCursorN, wgcGraph.IsVisibleCursorAB);
            UpdateCursorPos();
        }

        /// <summary>
        /// Selects the radio that matches the graph's cursor code: 3 is N, 1 is A and 2 is B.
        /// Setting it raises RadioCursor_CheckedChanged. Nothing happens if the code already
        /// matches GetSelectCursor().
        /// </summary>
        private void ChangeCursor(int cursor)
        {
            if ((int)GetSelectCursor() == cursor)
            {
                return;
            }

            if (cursor == 3)
            {
                radCursorN.Checked = true;
            }
            else if (cursor == 1)
            {
                radCursorA.Checked = true;
            }
            else if (cursor == 2)
            {
                radCursorB.Checked = true;
            }
        }

        /// <summary>
        /// Does nothing without series. A range dialog (offered the A-B choice state from the A/B
        /// checkbox) and a save dialog run in turn, and cancelling either stops the export. The
        /// chosen rows are then written as UTF-8 and the file is shown in its folder. Any exception
        /// is reported as a warning rather than propagated.
        /// </summary>
        private void BtnCSVOutput_Click(object sender, EventArgs e)
        {
            if (wgcGraph.SeriesData.Count == 0)
            {
                return;
            }

            using (FormHarmonicsWaveCSV dlg = new FormHarmonicsWaveCSV(chkCursorAB.Checked))
            {
                if (dlg.ShowDialog() != DialogResult.OK)
                {
                    return;
                }

                using (var saveFileDialog = new SaveFileDialog()
                {
                    FileName = string.Empty,
                    InitialDirectory = string.Empty,
                    Filter = "CSV File(*.csv)|*.csv",
                    FilterIndex = 0,
                    Title = Text,
                    RestoreDirectory = true,
                    OverwritePrompt = true,
                    CheckPathExists = true,
                })
                {

                    if (saveFileDialog.ShowDialog() != DialogResult.OK)
                    {
                        return;
                    }

                    try
                    {
                        int start = 0;
                        int end = 0;
                        switch (dlg.SelectMode)
                        {
                        // ALL takes the length of the first series as the length of every series.
                        // AREA uses the visible X range truncated to integers, and AB orders the
                        // two cursors so start never exceeds end.
                        case FormHarmonicsWaveCSV.Select.ALL:
                            start = 0;
                            end = wgcGraph.SeriesData[0].Points.Count - 1;
                            break;
                        case FormHarmonicsWaveCSV.Select.AREA:
                            start = (int)wgcGraph.GetAxisXData().Min;
                            end = (int)wgcGraph.GetAxisXData().Max;
                            break;
                        case FormHarmonicsWaveCSV.Select.AB:
                            if (wgcGraph.CursorA < wgcGraph.CursorB)
                            {
                                start = wgcGraph.CursorA;
                                end = wgcGraph.CursorB;
                            }
                            else
                            {
                                start = wgcGraph.CursorB;
                                end = wgcGraph.CursorA;
                            }
                            break;
                        }
                        // UTF-8
                        using (var sw = new StreamWriter(saveFileDialog.FileName, false, Encoding.GetEncoding("UTF-8")))
                        {
                            OutputCSV(sw, start, end);
                        }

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
        /// Writes two header lines starting with '#' (data name and timestamp), then a column
        /// header row, then one row per index from start to end inclusive. Each row begins with the
        /// 1-based index and holds one column per visible series, in SeriesData order; hidden
        /// series are left out of both the header and the rows.
        /// </summary>
        private void OutputCSV(StreamWriter streamWriter, int start, int end)
        {
            PW336XManager.PW336XManageWave lean = PW336XManager.GetInstance().WaveData;
            streamWriter.WriteLine("#" + Resources.TS_TXT_LABEL_CSV_DATANAME + ",\"" + cmbDataName.Text + "\"");
            streamWriter.WriteLine("#" + Resources.TS_TXT_LABEL_CSV_DATATIME + ",\""
                + lean.DateTimes[DataIndex].ToString(ConstantPW336X.DateTimeFormat)
                + "\"");

            WaveGraphControl.AxisY chsYLeft = wgcGraph.GetAxisYData(LeftAxis);
            WaveGraphControl.AxisY chsYRight = wgcGraph.GetAxisYData(RightAxis);

            streamWriter.Write("No.");
            for (int i = 0; i < wgcGraph.SeriesData.Count; i++)
            {
                WaveGraphControl.Series series = wgcGraph.SeriesData[i];
                if (series.IsVisible)
                {
                    // The column name is "WAVE_" plus the channel name, followed by the bracketed
                    // prefix and unit of the axis the channel belongs to.
                    string unit = "WAVE_" + lean.ChannelNo2Name[series.Channel];
                    switch (series.Channel)
                    {
                    case PW336XWave.Channel.LU1:
                    case PW336XWave.Channel.LU2:
                    case PW336XWave.Channel.LU3:
                    case PW336XWave.Channel.LU12:
                        unit += "[" + chsYLeft.SubUnit + chsYLeft.Unit + "]";
                        break;

                    case PW336XWave.Channel.LI1:
                    case PW336XWave.Channel.LI2:
                    case PW336XWave.Channel.LI3:
                    case PW336XWave.Channel.LI12:
                        unit += "[" + chsYRight.SubUnit + chsYRight.Unit + "]";
                        break;
                    }
                    streamWriter.Write("," + unit);
                }
            }
            streamWriter.WriteLine();

            for (int j = start; j <= end; j++)
            {
                streamWriter.Write(string.Format("{0}", j + 1));
                for (int i = 0; i < wgcGraph.SeriesData.Count; i++)
                {
                    WaveGraphControl.Series series = wgcGraph.SeriesData[i];
                    if (series.IsVisible)
                    {
                        // Values are formatted by the owning axis's GetValueText, so the CSV
                        // follows the same digit and prefix settings the graph uses.
                        float val = series.Points[j];
                        switch (series.Channel)
                        {
                        case PW336XWave.Channel.LU1:
                        case PW336XWave.Channel.LU2:
                        case PW336XWave.Channel.LU3:
                        case PW336XWave.Channel.LU12:
                            streamWriter.Write("," + chsYLeft.GetValueText(val, "F"));
                            break;

                        case PW336XWave.Channel.LI1:
                        case PW336XWave.Channel.LI2:
                        case PW336XWave.Channel.LI3:
                        case PW336XWave.Channel.LI12:
                            streamWriter.Write("," + chsYRight.GetValueText(val, "F"));
                            break;
                        }
                    }
                }
                streamWriter.WriteLine();
            }
        }

        /// <summary>
        /// The dialog receives ScreenShot as a callback, which saves or copies the image in
        /// whichever mode the dialog chooses.
        /// </summary>
        private void BtnScreenShot_Click(object sender, EventArgs e)
        {
            using (FormPowerScreenShot dlg = new FormPowerScreenShot(ScreenShot))
            {
                dlg.ShowDialog();
            }
        }

        private int LeftAxisCounts()
        {
            int ret = 0;

            if (wtpU1.GetCheck()) { ret++; }
            if (wtpU2.GetCheck()) { ret++; }
            if (wtpU3.GetCheck()) { ret++; }

            return ret;
        }

        private int RightAxisCounts()
        {
            int ret = 0;

            if (wtpI1.GetCheck()) { ret++; }
            if (wtpI2.GetCheck()) { ret++; }
            if (wtpI3.GetCheck()) { ret++; }
            if (wtpIx.GetCheck()) { ret++; }

            return ret;
        }

        /// <summary>
        /// Draws a GroupBox-style frame into a bitmap. The border starts half a text height lower
        /// so the title sits on the top line; with a 12 px title it starts 6 px down. The title
        /// area, 6 px in, is filled with the form's back colour before the title is drawn, which
        /// hides the border behind it.
        /// </summary>
        private void CreateGroupBox(Graphics g, string title, Rectangle drawRect)
        {
            Size size = TextRenderer.MeasureText(title, Font);

            // 四角を描く
            Rectangle rect = drawRect;
            rect.Y += size.Height / 2;
            rect.Height -= size.Height / 2;
            ControlPaint.DrawBorder(g, rect, Color.Black, ButtonBorderStyle.Solid);

            // (GroupBox title描く部分をBackColorで塗りつぶす)
            Rectangle check = drawRect;
            check.X += 6;
            check.Width = size.Width;
            check.Height = size.Height;
            g.FillRectangle(new SolidBrush(WaveAxisSettingOther.BackColor), check);

            // (GroupBox title)
            g.DrawString(title, this.Font, Brushes.Black, check);
        }

        /// <summary>
        /// Draws one legend entry. A sample line with markers runs at the vertical centre from Left
        /// + 2 to Left + text_posX - 2, and the label starts at Left + text_posX. For example, Left
        /// 100 and text_posX 40 give a line from 102 to 138 and text at 140.
        /// </summary>
        private void DrawSubBar(Graphics g, Rectangle drawRect, int text_posX, string channelName, WaveGraphChannelParam param)
        {
            int posY = (drawRect.Top + drawRect.Bottom) / 2;

            Point[] points = new Point[2];
            points[0] = new Point(drawRect.Left + 2, posY);
            points[1] = new Point(drawRect.Left + (text_posX - 2), posY);
            using (Pen pen = new Pen(param.PenColor))
            using (SolidBrush markBrush = new SolidBrush(param.GetMarkColor()))
            {
                pen.DashStyle = (DashStyle)param.PenStyle;
                pen.Width = param.PenWidth;
                DrawingAssist.DrawMarkLine(g, pen, param.MarkStyle, markBrush, param.MarkSize, points);
            }

            StringFormat sf = new StringFormat();
            SizeF size = g.MeasureString(channelName, this.Font, 1000, sf);
            g.DrawString(channelName, this.Font, Brushes.Black, drawRect.Left + text_posX, posY - size.Height / 2);
        }

        /// <summary>
        /// Builds a 40 px strip for screenshots: the data name on top (trimmed to the width of the
        /// time text), the time below it, then a framed legend for each axis that has checked
        /// channels. Each group is (60 + 7) × n + 7 wide, so two checked channels give 141 px, and
        /// the right group starts 7 px after the left.
        /// </summary>
        private Bitmap CreateStatus(Size size)
        {
            int sx = 5;
            int sy = 4;
            Bitmap img = null;

            StringFormat sf = new StringFormat();
            SizeF ss;

            WaveTypeCheckControl[] wtpsLeft = { wtpU1, wtpU2, wtpU3 };
            WaveTypeCheckControl[] wtpsRight = { wtpI1, wtpI2, wtpIx, wtpI3 };

            img = new Bitmap(size.Width, 40);
            string chsString;
            using (Graphics g = Graphics.FromImage(img))
            {
                using (SolidBrush bkBrush = new SolidBrush(WaveAxisSettingOther.BackColor))
                {
                    g.FillRectangle(bkBrush, 0, 0, img.Width, img.Height);
                }

                chsString = string.Format("Time:{0}", txtDateTime.Text);
                ss = g.MeasureString(chsString, Font, 1000, sf);
                g.DrawString(chsString, Font, Brushes.Black, new PointF(sx, sy + ss.Height + 4));

                Rectangle groupRect = new Rectangle((int)(sx + ss.Width + 7), 7, 1, 30);
                Rectangle drawRect = new Rectangle();

                chsString = string.Format("Data:{0}", cmbDataName.Text);
                sf.Trimming = StringTrimming.EllipsisCharacter;
                g.DrawString(chsString, Font, Brushes.Black, new RectangleF(sx, sy, ss.Width, ss.Height), sf);

                // 左
                drawRect.X = groupRect.X + 7;
                drawRect.Y = 10;

                int divCount = LeftAxisCounts();

                if (divCount > 0)
                {
                    groupRect.Width = (60 + 7) * divCount + 7;
                    CreateGroupBox(g, grpLeft.Text, groupRect);

                    drawRect.Width = 60;
                    drawRect.Height = 30;
                    for (int i = 0; i < wtpsLeft.Length; i++)
                    {
                        if (wtpsLeft[i].GetCheck())
                        {
                            DrawSubBar(g, drawRect, 40, wtpsLeft[i].LabelText, wtpsLeft[i].WaveGraphChannelP);
                            drawRect.X += drawRect.Width + 7;
                        }
                    }
                    groupRect.X += groupRect.Width + 7;
                }

                // 右
                divCount = RightAxisCounts();

                if (divCount > 0)
                {
                    groupRect.Width = (60 + 7) * divCount + 7;
                    CreateGroupBox(g, grpRight.Text, groupRect);

                    drawRect.X = groupRect.X + 7;
                    drawRect.Width = 60;
                    drawRect.Height = 30;
                    for (int i = 0; i < wtpsRight.Length; i++)
                    {
                        if (wtpsRight[i].GetCheck())
                        {
                            DrawSubBar(g, drawRect, 40, wtpsRight[i].LabelText, wtpsRight[i].WaveGraphChannelP);
                            drawRect.X += drawRect.Width + 7;
                        }
                    }
                }
            }
            return img;
        }

        /// <summary>
        /// PNG modes place the legend strip above a capture of the graph, with the capture wrapped
        /// in ScreenShotStart and ScreenShotStop. EMF modes capture the graph alone, without the
        /// strip. Clipboard modes copy a bitmap in both cases. Any failure is shown as a warning
        /// and returns false.
        /// </summary>
        private bool ScreenShot(FormPowerScreenShot.SaveMode saveMode, string file_name)
        {
            try
            {
                switch (saveMode)
                {
                case FormPowerScreenShot.SaveMode.PNG_FILE:
                case FormPowerScreenShot.SaveMode.PNG_CLIPBOARD:
                    {
                        Size size = wgcGraph.Size;
                        Bitmap imgStatus = CreateStatus(size);
                        using (Bitmap bmp = new Bitmap(size.Width, size.Height + imgStatus.Height))
                        {
                            wgcGraph.ScreenShotStart();
                            wgcGraph.DrawToBitmap(bmp, new Rectangle(0, imgStatus.Height, size.Width, size.Height));
                            wgcGraph.ScreenShotStop();
                            using (Graphics g = Graphics.FromImage(bmp))
                            {
                                g.DrawImage(imgStatus, new Point(0, 0));
                            }

                            if (saveMode == FormPowerScreenShot.SaveMode.PNG_FILE)
                            {
                                bmp.Save(file_name, ImageFormat.Png);
                            }
                            else
                            {
                                Clipboard.SetImage(bmp);
                            }
                        }
                    }
                    break;
                case FormPowerScreenShot.SaveMode.EMF_FILE:
                case FormPowerScreenShot.SaveMode.EMF_CLIPBOARD:
                    {
                        Size size = wgcGraph.Size;
                        using (Bitmap bmp = new Bitmap(size.Width, size.Height))
                        {
                            wgcGraph.DrawToBitmap(bmp, new Rectangle(0, 0, size.Width, size.Height));
                            if (saveMode == FormPowerScreenShot.SaveMode.EMF_FILE)
                            {
                                FormPowerScreenShot.SaveEmf(wgcGraph, bmp, file_name);
                            }
                            else
                            {
                                Clipboard.SetImage(bmp);
                            }
                        }
                    }
                    break;
                }
            }
            catch (Exception ex)
            {
                MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, ex.Message);
                return false;
            }
            return true;
        }

        /// <summary>
        /// The Left and Right arrows move the focused cursor by one point and consume the key.
        /// Modifiers are masked off with KeyCode, so Shift+Left also moves the cursor; every other
        /// key goes to the base handler.
        /// </summary>
        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            if ((keyData & Keys.KeyCode) == Keys.Left)
            {
                wgcGraph.MoveFocusCursor(-1);
                return true;
            }
            if ((keyData & Keys.KeyCode) == Keys.Right)
            {
                wgcGraph.MoveFocusCursor(1);
                return true;
            }
            else
            {
                return base.ProcessDialogKey(keyData);
            }
        }

        private void btnViewCursor_Click(object sender, EventArgs e)
        {
            if (this.mController.Model.CursorMode == Constant.CursorMode.ALL ||
                this.mController.Model.CursorMode == Constant.CursorMode.LEFT ||
                this.mController.Model.CursorMode == Constant.CursorMode.RIGHT)
            {
                int channel = 0;

                long cursorPointMin = 0;
                long cursorPointMax = this.mController.Model.ChannelMetaDataDirectAllCh[channel]._Data._Count - 1;
                long cursorPoint = this.mController.Model.CursorPoint;

                if (cursorPointMin <= cursorPoint && cursorPoint <= cursorPointMax)
                {
                    this.mController.Model.CursorPoint = cursorPoint;

                    this.mController.View.ViewerCursorMove(channel, this.mController.Model.CursorPoint);
                }
            }
        }

        public void ViewerCursorMove(int channel, long cursorPoint)
        {
            WaveViewerModel mModel = WaveViewerModel.GetInstance();

            double myPosition = 0;
            if (mModel.GetAbsoluteX(this.mController.Model.WaveNo) == Constant.AxisMode.DATETIME)
            {
                myPosition = mController.Model.ChannelMetaDataDirectAllCh[channel].Index2DateTime(cursorPoint);
            }
            else
            {
                bool isLZero = mModel.GetTimeRelativeZeroPos(this.mController.Model.WaveNo) == Constant.TimeRelativeZeroPos.LEFT ? true : false;

                myPosition = this.mController.Model.ChannelMetaDataDirectAllCh[channel].Index2Time(cursorPoint, isLZero);
            }

            Dictionary<string, object> vp = new Dictionary<string, object>();
            vp["id"] = mModel.LayoutMeta.Wave[mController.Model.WaveNo].ChannelData.FocusChannel;
            vp["cursor"] = mController.Model.CursorMode;
            vp["position"] = myPosition;
        }

        /// <summary>
        /// When the form is shown again, restores each child form's visibility as recorded by the
        /// close handler or by its button.
        /// </summary>
        private void FormHarmonicsWave_VisibleChanged(object sender, EventArgs e)
        {
            if (this.Visible)
            {
                formHarmonicsWaveCursor.Visible = visibleformHarmonicsWaveCursor;
                formWaveEventList.Visible = visibleformWaveEventList;
            }
        }

        /// <summary>
        /// Disposes the designer component container, which holds toolTip1, before the base
        /// disposal.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and lays out the controls and subscribes Axis_CheckedChanged and Axis_Setting on
        /// each channel control, plus the axis-setting button, FormClosing, Load and
        /// VisibleChanged. The captions and combo items set here are replaced in Load with resource
        /// strings. The other button handlers are also attached in Load.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormHarmonicsWave));
            this.txtDateTime = new TextBox();
            this.hsDateTime = new HScrollBar();
            this.cmbDataName = new ComboBox();
            this.grpLeft = new GroupBox();
            this.wtpU3 = new WaveTypeCheckControl();
            this.wtpU2 = new WaveTypeCheckControl();
            this.wtpU1 = new WaveTypeCheckControl();
            this.grpRight = new GroupBox();
            this.wtpIx = new WaveTypeCheckControl();
            this.wtpI3 = new WaveTypeCheckControl();
            this.wtpI2 = new WaveTypeCheckControl();
            this.wtpI1 = new WaveTypeCheckControl();
            this.btnHAxisSet = new Button();
            this.btnEventList = new Button();
            this.btnCursorMove = new Button();
            this.btnCSVOutput = new Button();
            this.btnScreenShot = new Button();
            this.toolTip1 = new ToolTip(this.components);
            this.chkCursorN = new CheckBox();
            this.chkCursorAB = new CheckBox();
            this.groupBox1 = new GroupBox();
            this.radCursorB = new RadioButton();
            this.radCursorA = new RadioButton();
            this.radCursorN = new RadioButton();
            this.txtCursorNo = new TextBox();
            this.cmbChannel = new ComboBox();
            this.cmbCursorItem = new ComboBox();
            this.btnPrevCursor = new Button();
            this.btnNextCursor = new Button();
            this.btnCursorLeft = new Button();
            this.btnCursorRight = new Button();
            this.wgcGraph = new WaveGraphControl();
            this.grpLeft.SuspendLayout();
            this.grpRight.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // txtDateTime
            // 
            this.txtDateTime.Location = new Point(143, 12);
            this.txtDateTime.Name = "txtDateTime";
            this.txtDateTime.ReadOnly = true;
            this.txtDateTime.Size = new Size(120, 19);
            this.txtDateTime.TabIndex = 1;
            this.txtDateTime.Text = "2024/09/01 12:00:00";
            // 
            // hsDateTime
            // 
            this.hsDateTime.Location = new Point(271, 13);
            this.hsDateTime.Name = "hsDateTime";
            this.hsDateTime.Size = new Size(200, 17);
            this.hsDateTime.TabIndex = 2;
            this.hsDateTime.TabStop = true;
            // 
            // cmbDataName
            // 
            this.cmbDataName.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbDataName.FormattingEnabled = true;
            this.cmbDataName.Location = new Point(16, 11);
            this.cmbDataName.Name = "cmbDataName";
            this.cmbDataName.Size = new Size(121, 20);
            this.cmbDataName.TabIndex = 0;
            // 
            // grpLeft
            // 
            this.grpLeft.Controls.Add(this.wtpU3);
            this.grpLeft.Controls.Add(this.wtpU2);
            this.grpLeft.Controls.Add(this.wtpU1);
            this.grpLeft.Location = new Point(16, 66);
            this.grpLeft.Name = "grpLeft";
            this.grpLeft.Size = new Size(349, 64);
            this.grpLeft.TabIndex = 18;
            this.grpLeft.TabStop = false;
            this.grpLeft.Text = "左軸";
            // 
            // wtpU3
            // 
            this.wtpU3.LabelText = "U3";
            this.wtpU3.Location = new Point(228, 16);
            this.wtpU3.Name = "wtpU3";
            this.wtpU3.Size = new Size(105, 40);
            this.wtpU3.TabIndex = 2;
            this.wtpU3.CheckedChanged += new EventHandler<EventArgs>(this.Axis_CheckedChanged);
            this.wtpU3.Setting += new EventHandler<EventArgs>(this.Axis_Setting);
            // 
            // wtpU2
            // 
            this.wtpU2.LabelText = "U2";
            this.wtpU2.Location = new Point(117, 16);
            this.wtpU2.Name = "wtpU2";
            this.wtpU2.Size = new Size(105, 40);
            this.wtpU2.TabIndex = 1;
            this.wtpU2.CheckedChanged += new EventHandler<EventArgs>(this.Axis_CheckedChanged);
            this.wtpU2.Setting += new EventHandler<EventArgs>(this.Axis_Setting);
            // 
            // wtpU1
            // 
            this.wtpU1.LabelText = "U1";
            this.wtpU1.Location = new Point(6, 16);
            this.wtpU1.Name = "wtpU1";
            this.wtpU1.Size = new Size(105, 40);
            this.wtpU1.TabIndex = 0;
            this.wtpU1.CheckedChanged += new EventHandler<EventArgs>(this.Axis_CheckedChanged);
            this.wtpU1.Setting += new EventHandler<EventArgs>(this.Axis_Setting);
            // 
            // grpRight
            // 
            this.grpRight.Controls.Add(this.wtpIx);
            this.grpRight.Controls.Add(this.wtpI3);
            this.grpRight.Controls.Add(this.wtpI2);
            this.grpRight.Controls.Add(this.wtpI1);
            this.grpRight.Location = new Point(374, 66);
            this.grpRight.Name = "grpRight";
            this.grpRight.Size = new Size(462, 64);
            this.grpRight.TabIndex = 19;
            this.grpRight.TabStop = false;
            this.grpRight.Text = "右軸";
            // 
            // wtpIx
            // 
            this.wtpIx.Enabled = false;
            this.wtpIx.LabelText = "I12";
            this.wtpIx.Location = new Point(228, 16);
            this.wtpIx.Name = "wtpIx";
            this.wtpIx.Size = new Size(105, 40);
            this.wtpIx.TabIndex = 2;
            this.wtpIx.CheckedChanged += new EventHandler<EventArgs>(this.Axis_CheckedChanged);
            this.wtpIx.Setting += new EventHandler<EventArgs>(this.Axis_Setting);
            // 
            // wtpI3
            // 
            this.wtpI3.LabelText = "I3";
            this.wtpI3.Location = new Point(339, 16);
            this.wtpI3.Name = "wtpI3";
            this.wtpI3.Size = new Size(105, 40);
            this.wtpI3.TabIndex = 3;
            this.wtpI3.CheckedChanged += new EventHandler<EventArgs>(this.Axis_CheckedChanged);
            this.wtpI3.Setting += new EventHandler<EventArgs>(this.Axis_Setting);
            // 
            // wtpI2
            // 
            this.wtpI2.LabelText = "I2";
            this.wtpI2.Location = new Point(117, 16);
            this.wtpI2.Name = "wtpI2";
            this.wtpI2.Size = new Size(105, 40);
            this.wtpI2.TabIndex = 1;
            this.wtpI2.CheckedChanged += new EventHandler<EventArgs>(this.Axis_CheckedChanged);
            this.wtpI2.Setting += new EventHandler<EventArgs>(this.Axis_Setting);
            // 
            // wtpI1
            // 
            this.wtpI1.LabelText = "I1";
            this.wtpI1.Location = new Point(6, 16);
            this.wtpI1.Name = "wtpI1";
            this.wtpI1.Size = new Size(105, 40);
            this.wtpI1.TabIndex = 0;
            this.wtpI1.CheckedChanged += new EventHandler<EventArgs>(this.Axis_CheckedChanged);
            this.wtpI1.Setting += new EventHandler<EventArgs>(this.Axis_Setting);
            // 
            // btnHAxisSet
            // 
            this.btnHAxisSet.Location = new Point(740, 13);
            this.btnHAxisSet.Name = "btnHAxisSet";
            this.btnHAxisSet.Size = new Size(95, 23);
            this.btnHAxisSet.TabIndex = 6;
            this.btnHAxisSet.Text = "縦軸の設定";
            this.btnHAxisSet.UseVisualStyleBackColor = true;
            this.btnHAxisSet.Click += new EventHandler(this.BtnHAxisSet_Click);
            // 
            // btnEventList
            // 
            this.btnEventList.Location = new Point(624, 13);
            this.btnEventList.Name = "btnEventList";
            this.btnEventList.Size = new Size(110, 23);
            this.btnEventList.TabIndex = 5;
            this.btnEventList.Text = "イベント波形";
            this.btnEventList.UseVisualStyleBackColor = true;
            // 
            // btnCursorMove
            // 
            this.btnCursorMove.Location = new Point(579, 13);
            this.btnCursorMove.Name = "btnCursorMove";
            this.btnCursorMove.Size = new Size(80, 23);
            this.btnCursorMove.TabIndex = 4;
            this.btnCursorMove.Text = "カーソル移動";
            this.btnCursorMove.UseVisualStyleBackColor = true;
            this.btnCursorMove.Visible = false;
            // 
            // btnCSVOutput
            // 
            this.btnCSVOutput.Location = new Point(508, 13);
            this.btnCSVOutput.Name = "btnCSVOutput";
            this.btnCSVOutput.Size = new Size(110, 23);
            this.btnCSVOutput.TabIndex = 3;
            this.btnCSVOutput.Text = "CSV出力";
            this.btnCSVOutput.UseVisualStyleBackColor = true;
            // 
            // btnScreenShot
            // 
            this.btnScreenShot.ImeMode = ImeMode.NoControl;
            this.btnScreenShot.Location = new Point(702, 40);
            this.btnScreenShot.Name = "btnScreenShot";
            this.btnScreenShot.Size = new Size(133, 23);
            this.btnScreenShot.TabIndex = 17;
            this.btnScreenShot.Text = "Take Screenshot";
            this.btnScreenShot.UseVisualStyleBackColor = true;
            // 
            // chkCursorN
            // 
            this.chkCursorN.AutoSize = true;
            this.chkCursorN.Location = new Point(16, 42);
            this.chkCursorN.Name = "chkCursorN";
            this.chkCursorN.Size = new Size(62, 16);
            this.chkCursorN.TabIndex = 7;
            this.chkCursorN.Text = "カーソル";
            this.chkCursorN.UseVisualStyleBackColor = true;
            // 
            // chkCursorAB
            // 
            this.chkCursorAB.AutoSize = true;
            this.chkCursorAB.Location = new Point(84, 42);
            this.chkCursorAB.Name = "chkCursorAB";
            this.chkCursorAB.Size = new Size(84, 16);
            this.chkCursorAB.TabIndex = 8;
            this.chkCursorAB.Text = "A-Bカーソル";
            this.chkCursorAB.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.radCursorB);
            this.groupBox1.Controls.Add(this.radCursorA);
            this.groupBox1.Controls.Add(this.radCursorN);
            this.groupBox1.Location = new Point(174, 31);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new Size(143, 32);
            this.groupBox1.TabIndex = 9;
            this.groupBox1.TabStop = false;
            // 
            // radCursorB
            // 
            this.radCursorB.AutoSize = true;
            this.radCursorB.Location = new Point(103, 10);
            this.radCursorB.Name = "radCursorB";
            this.radCursorB.Size = new Size(31, 16);
            this.radCursorB.TabIndex = 2;
            this.radCursorB.Text = "B";
            this.radCursorB.UseVisualStyleBackColor = true;
            // 
            // radCursorA
            // 
            this.radCursorA.AutoSize = true;
            this.radCursorA.Location = new Point(64, 10);
            this.radCursorA.Name = "radCursorA";
            this.radCursorA.Size = new Size(31, 16);
            this.radCursorA.TabIndex = 1;
            this.radCursorA.Text = "A";
            this.radCursorA.UseVisualStyleBackColor = true;
            // 
            // radCursorN
            // 
            this.radCursorN.AutoSize = true;
            this.radCursorN.Checked = true;
            this.radCursorN.Location = new Point(9, 10);
            this.radCursorN.Name = "radCursorN";
            this.radCursorN.Size = new Size(47, 16);
            this.radCursorN.TabIndex = 0;
            this.radCursorN.TabStop = true;
            this.radCursorN.Text = "標準";
            this.radCursorN.UseVisualStyleBackColor = true;
            // 
            // txtCursorNo
            // 
            this.txtCursorNo.BackColor = SystemColors.Control;
            this.txtCursorNo.Location = new Point(323, 40);
            this.txtCursorNo.Name = "txtCursorNo";
            this.txtCursorNo.ReadOnly = true;
            this.txtCursorNo.Size = new Size(54, 19);
            this.txtCursorNo.TabIndex = 10;
            // 
            // cmbChannel
            // 
            this.cmbChannel.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbChannel.FormattingEnabled = true;
            this.cmbChannel.Location = new Point(383, 40);
            this.cmbChannel.Name = "cmbChannel";
            this.cmbChannel.Size = new Size(60, 20);
            this.cmbChannel.TabIndex = 11;
            // 
            // cmbCursorItem
            // 
            this.cmbCursorItem.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbCursorItem.FormattingEnabled = true;
            this.cmbCursorItem.Items.AddRange(new object[] {
                "無し",
                "最大値",
                "最小値",
                "極大位置",
                "極小位置",
                "ゼロクロス(前)",
                "ゼロクロス(後)"});
            this.cmbCursorItem.Location = new Point(450, 40);
            this.cmbCursorItem.Name = "cmbCursorItem";
            this.cmbCursorItem.Size = new Size(121, 20);
            this.cmbCursorItem.TabIndex = 12;
            // 
            // btnPrevCursor
            // 
            this.btnPrevCursor.Location = new Point(577, 40);
            this.btnPrevCursor.Name = "btnPrevCursor";
            this.btnPrevCursor.Size = new Size(30, 23);
            this.btnPrevCursor.TabIndex = 13;
            this.btnPrevCursor.Text = "<";
            this.btnPrevCursor.UseVisualStyleBackColor = true;
            // 
            // btnNextCursor
            // 
            this.btnNextCursor.Location = new Point(608, 40);
            this.btnNextCursor.Name = "btnNextCursor";
            this.btnNextCursor.Size = new Size(30, 23);
            this.btnNextCursor.TabIndex = 14;
            this.btnNextCursor.Text = ">";
            this.btnNextCursor.UseVisualStyleBackColor = true;
            // 
            // btnCursorLeft
            // 
            this.btnCursorLeft.Location = new Point(639, 40);
            this.btnCursorLeft.Name = "btnCursorLeft";
            this.btnCursorLeft.Size = new Size(30, 23);
            this.btnCursorLeft.TabIndex = 15;
            this.btnCursorLeft.Text = "|<";
            this.btnCursorLeft.UseVisualStyleBackColor = true;
            // 
            // btnCursorRight
            // 
            this.btnCursorRight.Location = new Point(670, 40);
            this.btnCursorRight.Name = "btnCursorRight";
            this.btnCursorRight.Size = new Size(30, 23);
            this.btnCursorRight.TabIndex = 16;
            this.btnCursorRight.Text = ">|";
            this.btnCursorRight.UseVisualStyleBackColor = true;
            // 
            // wgcGraph
            // 
            this.wgcGraph.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.wgcGraph.BarWidth = 0.6F;
            this.wgcGraph.CursorA = 0;
            this.wgcGraph.CursorB = 0;
            this.wgcGraph.CursorN = 0;
            this.wgcGraph.GraphBackColor = Color.White;
            this.wgcGraph.IsCursorTextWhite = false;
            this.wgcGraph.IsFocusCursor = WaveGraphControl.ViewCursor.CursorNone;
            this.wgcGraph.IsGaugeOff = false;
            this.wgcGraph.IsVisibleCursorAB = false;
            this.wgcGraph.IsVisibleCursorLineAB = true;
            this.wgcGraph.IsVisibleCursorLineN = true;
            this.wgcGraph.IsVisibleCursorN = false;
            this.wgcGraph.LeftGaugeColor = Color.Gray;
            this.wgcGraph.Location = new Point(16, 136);
            this.wgcGraph.Name = "wgcGraph";
            this.wgcGraph.PlotCount = 1;
            this.wgcGraph.RightGaugeColor = Color.Gray;
            this.wgcGraph.SelectFont = 1;
            this.wgcGraph.Size = new Size(820, 581);
            this.wgcGraph.TabIndex = 20;
            this.wgcGraph.UnitX = "";
            this.wgcGraph.UnitYLeft = "電圧";
            this.wgcGraph.UnitYRight = "電流";
            // 
            // FormHarmonicsWave
            // 
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(849, 729);
            this.Controls.Add(this.btnCursorRight);
            this.Controls.Add(this.btnNextCursor);
            this.Controls.Add(this.btnCursorLeft);
            this.Controls.Add(this.btnPrevCursor);
            this.Controls.Add(this.cmbCursorItem);
            this.Controls.Add(this.cmbChannel);
            this.Controls.Add(this.txtCursorNo);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.chkCursorAB);
            this.Controls.Add(this.chkCursorN);
            this.Controls.Add(this.btnScreenShot);
            this.Controls.Add(this.btnCSVOutput);
            this.Controls.Add(this.btnEventList);
            this.Controls.Add(this.btnHAxisSet);
            this.Controls.Add(this.wgcGraph);
            this.Controls.Add(this.grpRight);
            this.Controls.Add(this.grpLeft);
            this.Controls.Add(this.txtDateTime);
            this.Controls.Add(this.hsDateTime);
            this.Controls.Add(this.cmbDataName);
            this.Controls.Add(this.btnCursorMove);
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new Size(860, 640);
            this.Name = "FormHarmonicsWave";
            this.Text = "波形表示";
            this.FormClosing += new FormClosingEventHandler(this.FormHarmonicsWave_FormClosing);
            this.Load += new EventHandler(this.FormHarmonicsWave_Load);
            this.VisibleChanged += new EventHandler(this.FormHarmonicsWave_VisibleChanged);
            this.grpLeft.ResumeLayout(false);
            this.grpRight.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Entry for the channel combo. ToString returns ChannelName so the combo displays it, and
        /// BtnMoveCursor_Click reads Channel back from the selected item.
        /// </summary>
        private class ChannelItem
        {
            public BRILAVEL.GENNECT.One.TimeSeries.Model.PW336XWave.Channel Channel;
            public string ChannelName;

            public ChannelItem(PW336XWave.Channel channel, string channelname)
            {
                Channel = channel;
                ChannelName = channelname;
            }

            public override string ToString()
            {
                return ChannelName;
            }
        }
    }
}
