/*
 * Hosts a docked waveform sub-window. Its toolbar controls (layout division, window selection,
 * cursor mode, axis format menus, fit, positioning, pan toggle, export and calculation buttons)
 * edit the shared WaveViewerModel and LayoutMeta singletons and pass requests outward as events.
 * Drawing is delegated to wavePlotSplitPanel, which receives this form's single PlotController, so
 * the mouse and key bindings set here apply to every panel. Most buttons raise WaveEvent through
 * OnWaveEvent. Axis menus raise ChangeAxisX/Y when the axis mode itself switches, and
 * SubChangeAxisX/Y when only its display format changes. The public methods let the owning form
 * drive the split count, the selected panel, the cursor mode and per-panel events, with the
 * matching Click handlers detached so the change is not echoed back.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using OxyPlot;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{

    public partial class FormSubWave : WeifenLuo.WinFormsUI.Docking.DockContent
    {
        /// <summary>
        /// Each access calls WaveViewerViewModel.GetInstance(null), so the form keeps no view model
        /// reference of its own. Model state is read both through ViewModel.Model and directly
        /// through WaveViewerModel.GetInstance() in the handlers below.
        /// </summary>
        public WaveViewerViewModel ViewModel
        {
            get { return WaveViewerViewModel.GetInstance(null); }
        }

        /// <summary>
        /// Raised by the absolute and relative time menu items once the time axis mode has been
        /// switched between TimeInterval and TimeRelative; the second constructor argument is
        /// passed as null.
        /// </summary>
        public event ChangeAxisXEventHandler ChangeAxisXEvent; // イベント宣言
        public delegate void ChangeAxisXEventHandler(object sender, ChangeAxisXEventArgs e);

        /// <summary>
        /// Raised when the channel axis mode actually switches between EachChannel and AllChannel;
        /// the format argument is null in every call here.
        /// </summary>
        public event ChangeAxisYEventHandler ChangeAxisYEvent; // イベント宣言
        public delegate void ChangeAxisYEventHandler(object sender, ChangeAxisYEventArgs e);

        /// <summary>
        /// The Sub events are raised when the axis mode stays the same and only its display format
        /// changes; their arguments carry the new format number from the current wave's DisplaySet.
        /// </summary>
        public event ChangeAxisXEventHandler SubChangeAxisXEvent; // イベント宣言
        public event ChangeAxisYEventHandler SubChangeAxisYEvent; // イベント宣言

        /// <summary>
        /// Waveイベント宣言
        /// </summary>
        public event WaveEventHandler WaveEvent;

        ScreenPoint oldPos = new ScreenPoint(-1, -1);

        /// <summary>
        /// Cursor item captions, indexed by position. SetupWaveCursorCombobox reads entries 0 to 2
        /// in the same order as the three cursor images it adds, so this array and that list must
        /// stay the same length and order.
        /// </summary>
        private String[] mCursorItemText = new String[]
        {
            Resources.TS_TXT_COMMON_CURSOR_TRACE,
            Resources.TS_TXT_COMMON_CURSOR_TRACE_A,
            Resources.TS_TXT_COMMON_CURSOR_TRACE_B,
        };

        /// <summary>
        /// These tooltips are separate from the designer's toolTip and are attached only to
        /// controls that Load disables. Instance 1 goes with bmcWindowDiv, 2 with bmcWindow, 3 with
        /// btnOutputCSV and 4 with btnPowerCalc.
        /// </summary>
        CustomToolTipShownOnDisabled toolTipShownOnDisabled1 = new CustomToolTipShownOnDisabled();
        CustomToolTipShownOnDisabled toolTipShownOnDisabled2 = new CustomToolTipShownOnDisabled();
        CustomToolTipShownOnDisabled toolTipShownOnDisabled3 = new CustomToolTipShownOnDisabled();
        CustomToolTipShownOnDisabled toolTipShownOnDisabled4 = new CustomToolTipShownOnDisabled();

        /// <summary>
        /// OxyPlot設定
        /// </summary>
        private PlotController plotController = new PlotController();

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public FormSubWave(FormMain parent)
        {
            // Must run first, because every control touched below (tbxTitle and the buttons) is
            // created inside InitializeComponent.
            this.InitializeComponent();

            // 各種イベントコマンドバインド処理
            // ・イベントコマンドは下記で変更するとそちらが優先される
            plotController.UnbindMouseWheel();
            // UnbindAll clears OxyPlot's default gestures, so only the bindings listed after it
            // take effect. The left-button binding made here is replaced in Load by SetMoveMode,
            // according to the saved MouseSelect flag.
            plotController.UnbindAll();
            // Ctrl plus wheel gives the fine zoom command; the plain wheel binding on the next
            // line gives the normal zoom step.
            plotController.BindMouseWheel(OxyModifierKeys.Control, MultipleAxesPlotCommands.MultipleAxesZoomWheelFine);   // Ctrl+MouseWheel
            plotController.BindMouseWheel(MultipleAxesPlotCommands.MultipleAxesZoomWheel);                          // MouseWheel
            // Left drag starts as a zoom rectangle and right drag pans, until SetMoveMode rebinds
            // the left button.
            plotController.BindMouseDown(OxyMouseButton.Left, MultipleAxesPlotCommands.MultipleAxesZoomRectangle);  // MouseL
            plotController.BindMouseDown(OxyMouseButton.Right, MultipleAxesPlotCommands.MultipleAxesPanAt);         // MouseR

            // Shift + 矢印キー <= パン
            plotController.BindKeyDown(OxyKey.Left, OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanLeft);
            // Shift+Up is paired with MultipleAxesPanDown and Shift+Down with MultipleAxesPanUp.
            // Keep this pairing, and the same one in the Ctrl+Shift set below, when editing either
            // group.
            plotController.BindKeyDown(OxyKey.Right, OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanRight);
            plotController.BindKeyDown(OxyKey.Up, OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanDown);
            plotController.BindKeyDown(OxyKey.Down, OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanUp);

            // Ctrl + Shift + 矢印キー <= 細かくパン
            plotController.BindKeyDown(OxyKey.Left, OxyModifierKeys.Control | OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanLeftFine);
            // The Ctrl+Shift bindings use the Fine variants of the same pan commands, with the
            // same direction pairing as the Shift-only set.
            plotController.BindKeyDown(OxyKey.Right, OxyModifierKeys.Control | OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanRightFine);
            plotController.BindKeyDown(OxyKey.Up, OxyModifierKeys.Control | OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanDownFine);
            plotController.BindKeyDown(OxyKey.Down, OxyModifierKeys.Control | OxyModifierKeys.Shift, MultipleAxesPlotCommands.MultipleAxesPanUpFine);

            // 初期タイトル
            tbxTitle.Text = CommonHeaderUpdate.GetInstance().Title;
            // The handler is attached after the initial text is assigned, so loading the header
            // title does not immediately write it back into the header and the layout.
            tbxTitle.TextChanged += TbxTitle_TextChanged;

            // The power calculation button stays hidden unless ProgramParam contains
            // "IsPowerCalc". That value is cast directly to bool, so a value of any other type
            // would throw InvalidCastException here.
            this.btnPowerCalc.Visible = false;
            if (parent.ProgramParam != null && parent.ProgramParam.ContainsKey("IsPowerCalc"))
            {
                this.btnPowerCalc.Visible = (bool)parent.ProgramParam["IsPowerCalc"];
            }

            // The three harmonics buttons take their visibility from PW336XManager flags, read
            // once at construction.
            this.btnHarmonicsGraph.Visible = PW336XManager.GetInstance().IsHarmonics;
            this.btnHarmonicsWave.Visible = PW336XManager.GetInstance().IsWaves;
            this.btnHarmonicsSetting.Visible = PW336XManager.GetInstance().IsSetting;
        }

        #region 外部呼び出しメソッド
        /// <summary>
        /// ウィンドウ分割処理
        /// </summary>
        /// <param name="split_num">１、２、４、８</param>
        public void SplitPanel(int split_num)
        {
            // Nothing happens when the requested count already matches, so calling this repeatedly
            // with the same value is harmless.
            if (wavePlotSplitPanel.SplitNum != split_num)
            {
                wavePlotSplitPanel.SplitNum = split_num;
                // Click is detached while SelectIndex is changed, so that if ButtonMenuControl
                // raises Click on selection, BmcWindowDiv_Click does not re-enter and write the
                // layout again. It is reattached at the end of the block.
                bmcWindowDiv.Click -= BmcWindowDiv_Click;
                {
                    // Maps the split count to the bmcWindowDiv item order 1, 2, 4, 8. For example,
                    // split_num 4 gives index 2, the LAYOUT4 image. Any value not in the switch,
                    // including 1, leaves index 0, while SplitNum still keeps the value that was
                    // passed.
                    int index = 0;
                    switch (split_num)
                    {
                        case 2:
                            index = 1;
                            break;
                        case 4:
                            index = 2;
                            break;
                        case 8:
                            index = 3;
                            break;
                    }
                    bmcWindowDiv.SelectIndex = index;
                }
                bmcWindowDiv.Click += BmcWindowDiv_Click;
            }
        }

        /// <summary>
        /// 分割数の取得
        /// </summary>
        /// <returns>分割数</returns>
        public int GetSplitNum()
        {
            return wavePlotSplitPanel.SplitNum;
        }

        public void SetPlotModel(int wave_no, PlotModel pModel)
        {
            // Every panel gets the same plotController, which is why SetMoveMode rebinding the
            // left button affects all panels at once.
            wavePlotSplitPanel.SetPlotModel(wave_no, pModel, plotController);
        }

        public void UpdatePlot(int wave_no)
        {
            wavePlotSplitPanel.UpdatePlot(wave_no);
        }

        public void SelectWave(int wave_no)
        {
            // Updates the panel highlight and the window selector together. Click is detached so
            // that a selection coming from the owner does not raise a PANEL_SELECT WaveEvent back
            // to it.
            wavePlotSplitPanel.SelectPanel = wave_no;
            bmcWindow.Click -= BmcWindow_Click;
            bmcWindow.SelectIndex = wave_no;
            bmcWindow.Click += BmcWindow_Click;
        }

        public void SelectCursorMode(int cursorMode)
        {
            // The cursor handler is called directly with null EventArgs, so the mode reaches the
            // current wave's plot model whether or not setting SelectIndex raises Click.
            bmcCursor.SelectIndex = cursorMode;
            BmcCursor_Click(bmcCursor, null);
        }

        public void MoveEvent(int wave_no, Dictionary<string, object> keyValues)
        {
            // This and the following event methods only forward the owner's data to the panel
            // numbered wave_no.
            wavePlotSplitPanel.MoveEvent(wave_no, keyValues);
        }

        public void CommentEditEvent(int wave_no, Dictionary<string, object> keyValues)
        {
            wavePlotSplitPanel.CommentEditEvent(wave_no, keyValues);
        }

        public void MoveCursorABEvent(int wave_no, Dictionary<string, object> keyValues)
        {
            wavePlotSplitPanel.MoveCursorABEvent(wave_no, keyValues);
        }

        public void DeleteCursorEvent(int wave_no, Dictionary<string, List<EventBase>> keyValues)
        {
            wavePlotSplitPanel.DeleteCursorEvent(wave_no, keyValues);
        }

        public void EventFocus(int wave_no, EventBase eventBase)
        {
            wavePlotSplitPanel.EventFocus(wave_no, eventBase);
        }

        public void SetFlag(int wave_no, double value)
        {
            wavePlotSplitPanel.SetFlag(wave_no, value);
        }

        public string GetTitle()
        {
            // Returns the text box content, which TbxTitle_TextChanged also copies into the header
            // and the layout title.
            return tbxTitle.Text;
        }
        #endregion

        #region Waveイベント関連
        /// <summary>
        /// For DISPLAY_UPDATE, the current wave's panel title is first refreshed from LayoutMeta.
        /// After that every event is forwarded unchanged to WaveEvent subscribers, whether it came
        /// from a button, the split panel or the display settings dialog.
        /// </summary>
        protected virtual void OnWaveEvent(WaveEventArgs args)
        {
            /* 表示文字列更新処理 */
            switch (args.Mode)
            {
                case WaveEventArgs.PROCESS_MODE.DISPLAY_UPDATE:
                    {
                        // Uses CurrentWaveNo to pick the panel and its layout entry, so it assumes
                        // the model's current wave is the one whose settings changed.
                        var viewerModel = WaveViewerModel.GetInstance();
                        wavePlotSplitPanel.SetWaveTitle(viewerModel.CurrentWaveNo, viewerModel.LayoutMeta.Wave[viewerModel.CurrentWaveNo].DisplaySet.General.Title.Title);
                    }
                    break;
            }

            // Without subscribers the event is dropped silently after the title refresh above.
            if (this.WaveEvent != null)
            {
                this.WaveEvent(this, args);
            }
        }
        #endregion

        #region ChangeAxisXEvent
        /// <summary>
        /// Raises ChangeAxisXEvent with this form as the sender; nothing happens when no subscriber
        /// is attached. The three helpers below follow the same pattern.
        /// </summary>
        protected virtual void OnChangeAxisXEvent(ChangeAxisXEventArgs args)
        {
            if (this.ChangeAxisXEvent != null)
            {
                this.ChangeAxisXEvent(this, args);
            }
        }
        #endregion

        #region ChangeAxisYEvent
        protected virtual void OnChangeAxisYEvent(ChangeAxisYEventArgs args)
        {
            if (this.ChangeAxisYEvent != null)
            {
                this.ChangeAxisYEvent(this, args);
            }
        }
        #endregion

        #region SubChangeAxisXEvent
        protected virtual void OnSubChangeAxisXEvent(ChangeAxisXEventArgs args)
        {
            if (this.SubChangeAxisXEvent != null)
            {
                this.SubChangeAxisXEvent(this, args);
            }
        }
        #endregion

        #region SubChangeAxisYEvent
        protected virtual void OnSubChangeAxisYEvent(ChangeAxisYEventArgs args)
        {
            if (this.SubChangeAxisYEvent != null)
            {
                this.SubChangeAxisYEvent(this, args);
            }
        }
        #endregion

        /// <summary>
        /// ウインドウロード時
        /// </summary>
        private void FormSubWave_Load(object sender, EventArgs e)
        {
            // ウィンドウ分割設定
            SetupWaveDivideCombobox();

            // 波形選択設定
            SetupWaveSelectCombobox();

            // 波形カーソル設定
            SetupWaveCursorCombobox();

            // 波高値表示ボタン
            this.btnSetDisplay.Click += BtnSetDisplay_Click;

            // 分割パネルイベント受信
            wavePlotSplitPanel.WaveEvent += WavePlotSplitPanel_WaveEvent;

            // [2265] ツールチップ表示修正
            toolTip.SetToolTip(this.bmcWindowDiv.Button, Resources.TS_DESC_TOOLTIP_LAYOUT);
            // The tooltips go on the inner Button of each ButtonMenuControl, presumably because
            // that is the part that receives the mouse hover.
            toolTip.SetToolTip(this.bmcWindow.Button, Resources.TS_DESC_TOOLTIP_WINDOW);
            toolTip.SetToolTip(this.bmcCursor.Button, Resources.TS_DESC_TOOLTIP_CURSOR);
            toolTip.SetToolTip(this.btnAllDisplay, Resources.TS_DESC_TOOLTIP_WAVE_FITTING);
            toolTip.SetToolTip(this.btnPositionMove, Resources.TS_DESC_TOOLTIP_WAVE_POSITIONING);
            // Sets the panning-off text first; SetMoveMode below replaces it whenever the saved
            // flag enables panning.
            toolTip.SetToolTip(this.btnMoveMode, Resources.TS_DESC_TOOLTIP_PANNING_OFF);
            toolTip.SetToolTip(this.btnTimeAxis, Resources.TS_DESC_TOOLTIP_X_AXIS_SETTING);
            toolTip.SetToolTip(this.btnValueAxis, Resources.TS_DESC_TOOLTIP_Y_AXIS_SETTING);
            toolTip.SetToolTip(this.btnSetDisplay, Resources.TS_DESC_TOOLTIP_DISPLAY_SETTING);
            toolTip.SetToolTip(this.btnOutputCSV, Resources.TS_DESC_TOOLTIP_CSV_OUTPUT);
            toolTip.SetToolTip(this.btnOutputWaveScreen, Resources.TS_DESC_TOOLTIP_WAVE_PICTURE_OUTPUT);
            toolTip.SetToolTip(this.btnPowerCalc, Resources.TS_DESC_TOOLTIP_POWER_CALC);

            // Applies the saved MouseSelect flag, rebinding the left mouse button and setting the
            // pan button's image and tooltip. This overrides the left-button binding made in the
            // constructor.
            SetMoveMode(this.ViewModel.Model.LayoutMeta.Window.Display.Wave.MouseSelect);

            // 波形表示モードの更新
            this.SetCurrentWindowPosChange();

            // [2223] ロギング中制御
            if (CommandArg.GetInstance().CommandMode == CommandMode.LOGGING)
            {
                // ロギング中であれば
                this.bmcWindowDiv.Enabled = false;
                // In logging mode the layout and window selectors, CSV export and power
                // calculation are all disabled, and each disabled control gets its own tooltip
                // explaining why.
                this.toolTipShownOnDisabled1.SetToolTip(this.bmcWindowDiv, Resources.TS_DESC_TOOLTIP_LOGGING_DISABLED_CONTROL);
                this.bmcWindow.Enabled = false;
                this.toolTipShownOnDisabled2.SetToolTip(this.bmcWindow, Resources.TS_DESC_TOOLTIP_LOGGING_DISABLED_CONTROL);

                this.btnOutputCSV.Enabled = false;
                this.toolTipShownOnDisabled3.SetToolTip(this.btnOutputCSV, Resources.TS_DESC_TOOLTIP_LOGGING_DISABLED_CONTROL);
                this.btnPowerCalc.Enabled = false;
                this.toolTipShownOnDisabled4.SetToolTip(this.btnPowerCalc, Resources.TS_DESC_TOOLTIP_LOGGING_DISABLED_CONTROL);

            }
            else
            {
                // パワー演算ボタン活性条件
                var channelIndex = 0;
                // Outside logging mode, the power calculation button stays enabled only when
                // channel metadata exists and the first channel (channelIndex is fixed at 0) has
                // an instrument model starting with one of the two listed prefixes and a direct
                // data mode of "SIMPLE". Null metadata or any other combination disables it, with
                // its explanatory tooltip.
                if (this.ViewModel.Model.ChannelStructure.ChannelMetaData == null)
                {
                    // [1927] 活性条件制御
                    this.btnPowerCalc.Enabled = false;
                    this.toolTipShownOnDisabled4.SetToolTip(this.btnPowerCalc, Resources.TS_DESC_TOOLTIP_POWER_CALC_DISABLED_CONTROL);
                }
                else if ((((ChannelMeta)this.ViewModel.Model.ChannelStructure.ChannelMetaData[channelIndex])._Instrument._Model.StartsWith("PW8001") ||
                    ((ChannelMeta)this.ViewModel.Model.ChannelStructure.ChannelMetaData[channelIndex])._Instrument._Model.StartsWith("PW4001")) &&
                    ((ChannelMeta)this.ViewModel.Model.ChannelStructure.ChannelMetaData[channelIndex])._Data._Direct._DataMode == "SIMPLE")
                {
                    // 有効
                }
                else
                {
                    // [1927] 活性条件制御
                    this.btnPowerCalc.Enabled = false;
                    this.toolTipShownOnDisabled4.SetToolTip(this.btnPowerCalc, Resources.TS_DESC_TOOLTIP_POWER_CALC_DISABLED_CONTROL);
                }
            }

            // The harmonics buttons get their Click handlers here rather than in
            // InitializeComponent, so they only respond after Load has run.
            this.btnHarmonicsGraph.Click += BtnHarmonicsGraph_Click;
            this.btnHarmonicsWave.Click += BtnHarmonicsWave_Click;
            this.btnHarmonicsSetting.Click += BtnHarmonicsSetting_Click;
        }

        /// <summary>
        /// テキストボックス更新処理
        /// </summary>
        private void TbxTitle_TextChanged(object sender, EventArgs e)
        {
            // Each text change is written to both the common header singleton and the layout
            // title, keeping the two in step keystroke by keystroke.
            var header = CommonHeaderUpdate.GetInstance();
            header.Title = tbxTitle.Text;

            var wModel = WaveViewerModel.GetInstance();
            wModel.LayoutMeta.Title = tbxTitle.Text;
        }

        /// <summary>
        /// 波形表示設定ボタンクリック時イベント
        /// </summary>
        private void BtnSetDisplay_Click(object sender, EventArgs e)
        {
            // The dialog edits the current wave's DisplaySet and ChannelData and is disposed by
            // the using block. On OK both are assigned back. On Cancel nothing is assigned here,
            // but values already pushed by Dlg_WaveEvent while the dialog was open remain in the
            // layout.
            using (var dlg = new FormWaveformDisplaySettings())
            {
                var wModel = WaveViewerModel.GetInstance();
                dlg.DisplaySetObject = wModel.LayoutMeta.Wave[wModel.CurrentWaveNo].DisplaySet;
                dlg.ChannelDataObject = wModel.LayoutMeta.Wave[wModel.CurrentWaveNo].ChannelData;
                // Lets the dialog apply changes while it is still open, through Dlg_WaveEvent.
                dlg.WaveEvent += Dlg_WaveEvent;

                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    wModel.LayoutMeta.Wave[wModel.CurrentWaveNo].DisplaySet = dlg.DisplaySetObject;
                    wModel.LayoutMeta.Wave[wModel.CurrentWaveNo].ChannelData = dlg.ChannelDataObject;
                }
            }
        }

        private void Dlg_WaveEvent(object sender, WaveEventArgs e)
        {
            // The sender is expected to be the settings dialog; any other sender would leave dlg
            // null, and the next lines would throw.
            FormWaveformDisplaySettings dlg = sender as FormWaveformDisplaySettings;

            var wModel = WaveViewerModel.GetInstance();
            wModel.LayoutMeta.Wave[wModel.CurrentWaveNo].DisplaySet = dlg.DisplaySetObject;
            wModel.LayoutMeta.Wave[wModel.CurrentWaveNo].ChannelData = dlg.ChannelDataObject;

            // Forwards the dialog's event, for example DISPLAY_UPDATE, so the panel title and the
            // owner's view refresh while the dialog is still open.
            this.OnWaveEvent(e);
        }

        /// <summary>
        /// 分割数選択の初期化処理
        /// </summary>
        private void SetupWaveDivideCombobox()
        {
            LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;

            // 20200624 タグ設定からリソースから画像設定に修正
            bmcWindowDiv.Items.Add(Resources.LAYOUT1);
            bmcWindowDiv.Items.Add(Resources.LAYOUT2);
            bmcWindowDiv.Items.Add(Resources.LAYOUT4);
            bmcWindowDiv.Items.Add(Resources.LAYOUT8);
            // Centres the image of every layout item; items must be added before SelectIndex is
            // set at the end.
            for (int index = 0; index < bmcWindowDiv.Items.Count; index++)
            {
                bmcWindowDiv.Items[index].ImageAlign = ContentAlignment.MiddleCenter;
            }
            bmcWindowDiv.Click += BmcWindowDiv_Click;
            bmcWindowDiv.DropDownMenu += BmcWindowDiv_DropDownMenu;
            // Index 0 is the one-panel layout image, matching the designer's initial SplitNum of
            // 1.
            bmcWindowDiv.SelectIndex = 0;
        }

        /// <summary>
        /// 波形選択の初期化処理
        /// </summary>
        private void SetupWaveSelectCombobox()
        {
            LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;

            // 20200624 タグ設定からリソースから画像設定に修正
            bmcWindow.Items.Add(Resources.WINDOW_1);
            bmcWindow.Items.Add(Resources.WINDOW_2);
            bmcWindow.Items.Add(Resources.WINDOW_3);
            bmcWindow.Items.Add(Resources.WINDOW_4);
            bmcWindow.Items.Add(Resources.WINDOW_5);
            bmcWindow.Items.Add(Resources.WINDOW_6);
            bmcWindow.Items.Add(Resources.WINDOW_7);
            bmcWindow.Items.Add(Resources.WINDOW_8);
            // Indexes layout.Wave for each of the eight window items, so the layout must hold at
            // least eight wave entries. Captions come from each wave's title.
            for (int index = 0; index < bmcWindow.Items.Count; index++)
            {
                bmcWindow.Items[index].Text = layout.Wave[index].DisplaySet.General.Title.Title;
                bmcWindow.Items[index].ImageAlign = ContentAlignment.MiddleCenter;
            }
            bmcWindow.Click += BmcWindow_Click;
            bmcWindow.DropDownMenu += BmcWindow_DropDownMenu;
            // The first window is selected initially; BmcWindow_DropDownMenu refreshes the
            // captions later.
            bmcWindow.SelectIndex = 0;
        }

        /// <summary>
        /// カーソルモードの初期化処理
        /// </summary>
        private void SetupWaveCursorCombobox()
        {
            bmcCursor.Items.Add(Resources.TRACE_CURSOR_28X);
            bmcCursor.Items.Add(Resources.A_X_AXIS_CURSOR_28X);
            bmcCursor.Items.Add(Resources.B_X_AXIS_CURSOR_28X);
            // Pairs each cursor image with its caption by index; the image order TRACE, A, B is
            // the order BmcCursor_Click casts to Constant.CursorMode.
            for (int index = 0; index < bmcCursor.Items.Count; index++)
            {
                bmcCursor.Items[index].Text = this.mCursorItemText[index];
                bmcCursor.Items[index].ImageAlign = ContentAlignment.MiddleCenter;
            }
            // The initial index is set before Click is attached, so startup selection does not
            // push a cursor mode into a plot model.
            bmcCursor.SelectIndex = 0;
            bmcCursor.Click += BmcCursor_Click;
        }

         /// <summary>
        /// 時間軸の表示形式変更ボタン
        /// </summary>
        private void TimeAxis_Click(object sender, EventArgs e)
        {
            // Places the menu just below the button. The button's client rectangle is shifted down
            // by its height plus 2 px, converted to screen coordinates, then back into this form's
            // client coordinates for Show(this, point). For example, a 28 px button puts the menu
            // 30 px below the button's top edge.
            var r = this.btnTimeAxis.ClientRectangle;
            r.Offset(0, r.Height + 2);
            r = this.btnTimeAxis.RectangleToScreen(r);
            this.cmsTimeAxis.Show(this, this.PointToClient(r.Location));
        }

        /// <summary>
        /// チャンネル軸の表示形式変更ボタン
        /// </summary>
        private void ValueAxis_Click(object sender, EventArgs e)
        {
            // Same placement as the time axis menu, but under the value axis button and showing
            // cmsChannelAxis.
            var r = this.btnValueAxis.ClientRectangle;
            r.Offset(0, r.Height + 2);
            r = this.btnValueAxis.RectangleToScreen(r);
            this.cmsChannelAxis.Show(this, this.PointToClient(r.Location));
        }

        /// <summary>
        /// 全体表示ボタン
        /// </summary>
        private void BtnAllDisplay_Click(object sender, EventArgs e)
        {
            // The form only requests the fit-to-window action; the WaveEvent subscriber does the
            // actual work.
            this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.OVERALL_VIEW });
        }

        private void FormSubWave_FormClosed(object sender, FormClosedEventArgs e)
        {
        }

        /// <summary>
        /// ウインドウ番号選択処理
        /// </summary>
        private void BmcWindow_Click(object sender, EventArgs e)
        {
            // Tag carries the chosen window index to subscribers. The position button's enabled
            // state is then recomputed, using the model's CurrentWaveNo.
            this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.PANEL_SELECT, Tag = bmcWindow.SelectIndex });

            this.SetCurrentWindowPosChange();
        }

        /// <summary>
        /// カーソルスタイル
        /// </summary>
        private void BmcCursor_Click(object sender, EventArgs e)
        {
            // The selector index is cast directly to Constant.CursorMode, so the item order in
            // SetupWaveCursorCombobox must match the enum values. The mode is applied to the plot
            // model of CurrentWaveNo.
            Constant.CursorMode cursorMode = (Constant.CursorMode)bmcCursor.SelectIndex;
            var wModel = WaveViewerModel.GetInstance();
            wModel.WaveViewerPlotModels[this.ViewModel.Model.CurrentWaveNo].SelectDefaultCursor(cursorMode);
        }

        /// <summary>
        /// 波形位置合わせボタン
        /// </summary>
        private void BtnPositionMove_Click(object sender, EventArgs e)
        {
            // Alignment is requested only when the selected window shows each channel on its own
            // axis; otherwise the click does nothing. This matches the enabled state set by
            // SetCurrentWindowPosChange.
            if (this.ViewModel.Model.GetChannelAxisMode(bmcWindow.SelectIndex) == (int)Constant.ChannelAxisMode.EachChannel)
            {
                this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.POSITION_MOVE });
            }
        }

        /// <summary>
        /// 個別チャンネル表示
        /// </summary>
        private void TsmChannelAxis_Click(object sender, EventArgs e)
        {
            // Switches to EachChannel only from AllChannel, and only then raises ChangeAxisYEvent.
            // In every case the position button is re-evaluated and the menu is closed.
            if (this.ViewModel.Model.GetChannelAxisMode(bmcWindow.SelectIndex) == (int)Constant.ChannelAxisMode.AllChannel)
            {
                this.ViewModel.Model.SetChannelAxisMode(bmcWindow.SelectIndex, (int)Constant.ChannelAxisMode.EachChannel);

                // 表示波形のチャンネル表示座標変更
                this.OnChangeAxisYEvent(new ChangeAxisYEventArgs(Constant.ChannelAxisMode.EachChannel, null));
            }

            this.SetCurrentWindowPosChange();
            this.cmsChannelAxis.Close();
        }

        /// <summary>
        /// チャンネル表示
        /// </summary>
        private void TsmAllChannelAxis_Click(object sender, EventArgs e)
        {
            // Mirror of TsmChannelAxis_Click: switches to AllChannel only from EachChannel, then
            // re-evaluates the position button and closes the menu.
            if (this.ViewModel.Model.GetChannelAxisMode(bmcWindow.SelectIndex) == (int)Constant.ChannelAxisMode.EachChannel)
            {
                this.ViewModel.Model.SetChannelAxisMode(bmcWindow.SelectIndex, (int)Constant.ChannelAxisMode.AllChannel);

                // 表示波形のチャンネル表示座標変更
                this.OnChangeAxisYEvent(new ChangeAxisYEventArgs(Constant.ChannelAxisMode.AllChannel, null));
            }

            this.SetCurrentWindowPosChange();
            this.cmsChannelAxis.Close();
        }

        /// <summary>
        /// 時軸の表示形式の指定メニューのチェクマーク制御
        /// </summary>
        /// <param name="sender"></param>
        private void SelectChannelAxis(object sender)
        {
            // Radio-style check: the sender is checked and every sibling in its owner strip is
            // unchecked. The foreach casts each sibling to ToolStripMenuItem, so the owner must
            // hold only menu items. SelectTimeAxis has an identical body, so either helper works
            // for either menu.
            var item = sender as ToolStripMenuItem;
            if (item != null)
            {
                foreach (ToolStripMenuItem i in item.Owner.Items)
                {
                    if (sender == i)
                    {
                        i.Checked = true;
                    }
                    else
                    {
                        i.Checked = false;
                    }
                }
            }
        }

        /// <summary>
        /// 時間表示形式絶対
        /// </summary>
        private void TsmTimeAxisAbsolute_Click(object sender, EventArgs e)
        {
            // The menu closes before any message box appears. Nothing changes unless the current
            // mode is TimeInterval, in which case the mode becomes TimeRelative.
            this.cmsTimeAxis.Close();

            if ((int)this.ViewModel.Model.GetAbsoluteX(bmcWindow.SelectIndex) == (int)Constant.AxisMode.TimeInterval)
            {
                // [1729] 絶対時間の時間表示形式選択をエラー表示に変更
                if (this.ViewModel.Model.TypeExternal)
                {
                    // External-type data and a MinInterval below 0.001 each show an information
                    // message and return, leaving the axis mode unchanged.
                    MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_TIME_AXIS_EXTERNAL_POINT);
                    return;
                }
                else if (this.ViewModel.Model.MinInterval < 0.001)
                {
                    MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_TIME_AXIS_LOWER_1MS);
                    return;
                }
                else
                {
                    // Only an OK answer stores TimeRelative for the selected window and raises
                    // ChangeAxisXEvent; Cancel leaves everything as it was.
                    if (MsgBox.Info(MessageBoxButtons.OKCancel, Resources.TS_MSG_INFO_TIME_AXIS_CHANGE,
                        Resources.TS_TXT_COMMON_ABSOLUTE_TIME) == DialogResult.OK)
                    {
                        this.ViewModel.Model.SetAbsoluteX(bmcWindow.SelectIndex, Constant.AxisMode.TimeRelative);

                        // 全波形の時間表示形式を変更する
                        this.OnChangeAxisXEvent(new ChangeAxisXEventArgs(Constant.AxisMode.TimeRelative, null));
                    }
                }
            }
        }

        /// <summary>
        /// 時間表示形式相対
        /// </summary>
        private void TsmTimeAxisRelative_Click(object sender, EventArgs e)
        {
            this.cmsTimeAxis.Close();

            // Acts only when the mode is TimeRelative, switching it to TimeInterval after
            // confirmation. TsmTimeAxisAuto_Click also calls this with a null sender to finish a
            // format change.
            if ((int)this.ViewModel.Model.GetAbsoluteX(bmcWindow.SelectIndex) == (int)Constant.AxisMode.TimeRelative)
            {
                if (MsgBox.Info(MessageBoxButtons.OKCancel, Resources.TS_MSG_INFO_TIME_AXIS_CHANGE,
                        Resources.TS_TXT_COMMON_INCREMENT_TIME) == DialogResult.OK)
                {
                    this.ViewModel.Model.SetAbsoluteX(bmcWindow.SelectIndex, Constant.AxisMode.TimeInterval);

                    // 全波形の時間表示形式を変更する
                    this.OnChangeAxisXEvent(new ChangeAxisXEventArgs(Constant.AxisMode.TimeInterval, null));
                }
            }
        }

        /// <summary>
        /// 時間表示形式の指定メニューのチェクマーク制御
        /// </summary>
        /// <param name="sender"></param>
        private void SelectTimeAxis(object sender)
        {
            // Same radio-style check as SelectChannelAxis, with the same requirement that the
            // owner holds only menu items.
            var item = sender as ToolStripMenuItem;
            if (item != null)
            {
                foreach (ToolStripMenuItem i in item.Owner.Items)
                {
                    if (sender == i)
                    {
                        i.Checked = true;
                    }
                    else
                    {
                        i.Checked = false;
                    }
                }
            }
        }

        /// <summary>
        /// 時軸メニュー表示時
        /// </summary>
        private void CmsTimeAxis_Opening(object sender, CancelEventArgs e)
        {
            // The AxisMode value for CurrentWaveNo is cast to an item index, so its numeric values
            // must line up with the items tsmTimeAxisAbsolute (0) and tsmTimeAxisRelative (1).
            this.SelectChannelAxis(this.cmsTimeAxis.Items[(int)this.ViewModel.Model.GetAbsoluteX(this.ViewModel.Model.CurrentWaveNo)]);
        }

        /// <summary>
        /// チャンネル軸メニュー表示時
        /// </summary>
        private void CmsChannelAxis_Opening(object sender, CancelEventArgs e)
        {
            // The ChannelAxisMode number for the current wave is used as an index, selecting
            // tsmChannelAxis at 0 or tsmAllChannelAxis at 1.
            this.SelectTimeAxis(this.cmsChannelAxis.Items[this.ViewModel.Model.GetChannelAxisMode(this.ViewModel.Model.CurrentWaveNo)]);
        }

        /// <summary>
        /// 時軸のドロップダウン時
        /// </summary>
        private void TsmTimeAxisRelative_DropDownOpened(object sender, EventArgs e)
        {
            var m = WaveViewerModel.GetInstance();

            // RelativeTimeDisplayFormat 0 checks Auto and 2 checks Point. Any other value,
            // including 1, checks Unit.
            if (m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 0)
            {
                tsmTimeAxisAuto.Checked = true;
                tsmTimeAxisUnit.Checked = false;
                tsmTimeAxisPoint.Checked = false;
            }
            else if (m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 2)
            {
                tsmTimeAxisAuto.Checked = false;
                tsmTimeAxisUnit.Checked = false;
                tsmTimeAxisPoint.Checked = true;
            }
            else
            {
                tsmTimeAxisAuto.Checked = false;
                tsmTimeAxisUnit.Checked = true;
                tsmTimeAxisPoint.Checked = false;
            }
        }

        /// <summary>
        /// 自動のクリック時
        /// </summary>
        private void TsmTimeAxisAuto_Click(object sender, EventArgs e)
        {
            // The Auto, Unit and Point items all share this handler, and sender decides which
            // format is requested. The format number is only rewritten when it differs from the
            // current one, but the axis event below is raised either way.
            var m = WaveViewerModel.GetInstance();

            bool absoluteX = false;
            // absoluteX is true when the selected window is in TimeRelative mode, the mode the
            // absolute menu item switches to. Choosing a relative format then also has to switch
            // the axis mode back.
            if (this.ViewModel.Model.GetAbsoluteX(bmcWindow.SelectIndex) == Constant.AxisMode.TimeRelative)
            {
                absoluteX = true;
            }

            if (sender == tsmTimeAxisAuto)
            {
                // 時軸の表示形式の指定を自動にする
                if (m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 1
                    || m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 2)
                {
                    // External-type data refuses format 0 with a message and returns before any
                    // event is raised.
                    if (this.ViewModel.Model.TypeExternal)
                    {
                        MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_TIME_AXIS_EXTERNAL_POINT);
                        return;
                    }
                    else
                    {
                        m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat = 0;
                    }
                }
            }
            else if (sender == tsmTimeAxisPoint)
            {
                // 時軸の表示形式の指定を 測定間隔（ポイント）にする
                if (m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 0
                    || m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 1)
                {
                    // The point format (2) is refused when the model reports DiffInterval, with a
                    // message and an early return.
                    if (this.ViewModel.Model.DiffInterval)
                    {
                        MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_TIME_AXIS_DIFF_INTERVAL_POINT);
                        return;
                    }
                    else
                    {
                        m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat = 2;
                    }
                }
            }
            else
            {
                // 時軸の表示形式の指定を測定間隔(単位で)にする
                if (m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 0
                    || m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 2)
                {
                    // Any sender other than Auto or Point is treated as the unit item, which sets
                    // format 1 unless the data is external.
                    if (this.ViewModel.Model.TypeExternal)
                    {
                        MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_TIME_AXIS_EXTERNAL_POINT);
                        return;
                    }
                    else
                    {
                        m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat = 1;
                    }
                }
            }

            // When the axis mode has to change as well, the relative click handler asks for
            // confirmation and raises ChangeAxisXEvent. If the user cancels there, the new format
            // is already stored but the mode stays TimeRelative. Otherwise only
            // SubChangeAxisXEvent is raised. Example: mode TimeInterval, format 0, Point clicked
            // with DiffInterval false gives format 2 and SubChangeAxisX(TimeInterval, 2).
            if (absoluteX)
            {
                this.TsmTimeAxisRelative_Click(null, new EventArgs());
            }
            else
            {
                /* 時間表示形式を変更して、波形再描画を実施する */
                this.OnSubChangeAxisXEvent(new ChangeAxisXEventArgs(Constant.AxisMode.TimeInterval,
                    m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat));
            }
        }

        /// <summary>
        /// チャンネル軸メニュー展開時
        /// </summary>
        private void TsmChannelAxis_DropDownOpened(object sender, EventArgs e)
        {
            // Row 0 holds the per-channel submenu's format items and row 1 the all-channel ones.
            // The opened parent picks the row, so only that submenu's pair is updated.
            ToolStripMenuItem[][] formats = new ToolStripMenuItem[][]{
                new ToolStripMenuItem[] {this.tsmChannelAxisEffectiveDigit, this.tsmChannelAxisExponent},
                new ToolStripMenuItem[] {this.tsmAllChannelAxisEffectiveDigit, this.tsmAllChannelAxisExponent} };

            var m = WaveViewerModel.GetInstance();

            int sub_select = 0;
            if (sender != this.tsmChannelAxis)
                sub_select = 1;

            // ValueAxis.RelativeTimeDisplayFormat 0 means effective digits; any other value checks
            // the exponent item.
            if (m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.ValueAxis.RelativeTimeDisplayFormat == 0)
            {
                formats[sub_select][0].Checked = true;   // 有効数字
                formats[sub_select][1].Checked = false;  // 指数表現
            }
            else
            {
                formats[sub_select][0].Checked = false;  // 有効数字
                formats[sub_select][1].Checked = true;   // 指数表現
            }
        }

        /// <summary>
        /// The parent menu item (OwnerItem) picks the target channel mode, and the clicked item
        /// picks the value format: 0 for effective digits, 1 for exponent. The format is always
        /// stored before any event is raised.
        /// </summary>
        private void TsmChannelAxisEffectiveDigit_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem item = sender as ToolStripMenuItem;

            var m = WaveViewerModel.GetInstance();
            bool relative = false;
            Constant.ChannelAxisMode _CurrentMode = Constant.ChannelAxisMode.AllChannel;

            // A click under tsmChannelAxis targets EachChannel; any other parent falls to the
            // all-channel branch, where _CurrentMode keeps its initial AllChannel value.
            if (item.OwnerItem == this.tsmChannelAxis)
            {
                // 各チャンネルモードに変更
                _CurrentMode = Constant.ChannelAxisMode.EachChannel;
                if (this.ViewModel.Model.GetChannelAxisMode(bmcWindow.SelectIndex) == (int)Constant.ChannelAxisMode.AllChannel)
                {
                    relative = true;
                    _CurrentMode = Constant.ChannelAxisMode.EachChannel;
                }

                if (this.tsmChannelAxisEffectiveDigit == sender)
                {
                    m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.ValueAxis.RelativeTimeDisplayFormat = 0;
                }
                else
                {
                    m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.ValueAxis.RelativeTimeDisplayFormat = 1;
                }
            }
            else
            {
                // 全チャンネルモードに変更
                if (this.ViewModel.Model.GetChannelAxisMode(bmcWindow.SelectIndex) == (int)Constant.ChannelAxisMode.EachChannel)
                {
                    relative = true;
                    _CurrentMode = Constant.ChannelAxisMode.AllChannel;
                }

                if (this.tsmAllChannelAxisEffectiveDigit == sender)
                {
                    m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.ValueAxis.RelativeTimeDisplayFormat = 0;
                }
                else
                {
                    m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.ValueAxis.RelativeTimeDisplayFormat = 1;
                }
            }

            // relative is true only when the channel mode really changes. In that case the mode is
            // stored and ChangeAxisYEvent is raised with a null format. Otherwise
            // SubChangeAxisYEvent carries the new format number.
            if (relative)
            {
                this.ViewModel.Model.SetChannelAxisMode(bmcWindow.SelectIndex, (int)_CurrentMode);

                // 前の表示チャンネルと違う場合に線やバンドの表示判定に必要
                this.OnChangeAxisYEvent(new ChangeAxisYEventArgs(_CurrentMode, null));
            }
            else
            {
                this.OnSubChangeAxisYEvent(new ChangeAxisYEventArgs(_CurrentMode,
                        m.LayoutMeta.Wave[m.CurrentWaveNo].DisplaySet.ValueAxis.RelativeTimeDisplayFormat));
            }

            this.SetCurrentWindowPosChange();
            this.cmsChannelAxis.Close();
        }

        /// <summary>
        /// 分割パネルイベント受信
        /// </summary>
        private void WavePlotSplitPanel_WaveEvent(object sender, WaveEventArgs e)
        {
            // Panel events reach the owner through OnWaveEvent, so DISPLAY_UPDATE from a panel
            // also refreshes its title.
            this.OnWaveEvent(e);
        }

        /// <summary>
        /// 表示呼び出しメニュー展開時
        /// </summary>
        private void BmcWindow_DropDownMenu(object sender, EventArgs e)
        {
            // Captions are refreshed each time the menu opens, so renamed wave titles appear. This
            // relies on layout.Wave having an entry for every window item.
            LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;
            for (int index = 0; index < bmcWindow.Items.Count; index++)
            {
                bmcWindow.Items[index].Text = layout.Wave[index].DisplaySet.General.Title.Title;
            }
        }

        /// <summary>
        /// 分割呼び出しメニュー展開時
        /// </summary>
        private void BmcWindowDiv_DropDownMenu(object sender, EventArgs e)
        {
            // Checks the cmsWindowDivide item whose Tag equals the saved Divide and unchecks the
            // others. For example, Divide 4 checks tsmiWindow4.
            LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;
            foreach (var subItem in this.cmsWindowDivide.Items)
            {
                // The Tags are strings ("1", "2", "4", "8"), converted to numbers for comparison.
                if (Convert.ToInt32((subItem as ToolStripMenuItem).Tag) == layout.Window.Display.Wave.Divide)
                {
                    (subItem as ToolStripMenuItem).Checked = true;
                }
                else
                {
                    (subItem as ToolStripMenuItem).Checked = false;
                }
            }

            // 選択部に書き込まれている分割数を更新する処理
            for (int index = 0; index < bmcWindowDiv.Items.Count; index++)
            {
                // Copies each Tag string into the bmcWindowDiv item at the same index, so both
                // lists must hold the same four layouts in the same order.
                bmcWindowDiv.Items[index].Text = this.cmsWindowDivide.Items[index].Tag as string;
            }
        }

        /// <summary>
        /// 分割数変更処理
        /// </summary>
        private void BmcWindowDiv_Click(object sender, EventArgs e)
        {
            // The selected index is turned into a split count through the matching menu item's
            // Tag; for example, SelectIndex 3 gives "8", which becomes 8. The layout and the
            // panels change only when the count differs. SplitPanel also resyncs the selector
            // without re-raising this handler.
            LayoutMeta layout = WaveViewerModel.GetInstance().LayoutMeta;
            int divide = Convert.ToInt32((this.cmsWindowDivide.Items[bmcWindowDiv.SelectIndex] as ToolStripMenuItem).Tag);
            if (layout.Window.Display.Wave.Divide != divide)
            {
                layout.Window.Display.Wave.Divide = divide;
                SplitPanel(layout.Window.Display.Wave.Divide);
            }
        }

        /// <summary>
        /// CSV出力
        /// </summary>
        private void BtnOutputCSV_Click(object sender, EventArgs e)
        {
            // Only requests CSV export; the WaveEvent subscriber performs it.
            this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.OUTPUT_CSV });
        }

        /// <summary>
        /// 画面出力
        /// </summary>
        private void BtnOutputWaveScreen_Click(object sender, EventArgs e)
        {
            // Only requests the image output of the waveform screen.
            this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.OUTPUT_IMAGE });
        }

        /// <summary>
        /// パワー計算
        /// </summary>
        private void BtnPowerCalc_Click(object sender, EventArgs e)
        {
            // Only requests the power calculation; the button may be hidden or disabled by the
            // constructor and by Load.
            this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.POWER_CALC });
        }

        private void BtnHarmonicsSetting_Click(object sender, EventArgs e)
        {
            // The three harmonics handlers each send their own PROCESS_MODE value and do nothing
            // else locally.
            this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.HARMONICS_SETTING });
        }

        private void BtnHarmonicsWave_Click(object sender, EventArgs e)
        {
            this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.HARMONICS_WAVE });
        }

        private void BtnHarmonicsGraph_Click(object sender, EventArgs e)
        {
            this.OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.HARMONICS_GRAPH });
        }

        /// <summary>
        /// 移動モードの反転
        /// </summary>
        private void BtnMoveMode_Click(object sender, EventArgs e)
        {
            // Flips the saved MouseSelect flag in the layout, then applies it, so the pan setting
            // is stored along with the layout.
            this.ViewModel.Model.LayoutMeta.Window.Display.Wave.MouseSelect = !ViewModel.Model.LayoutMeta.Window.Display.Wave.MouseSelect;

            SetMoveMode(this.ViewModel.Model.LayoutMeta.Window.Display.Wave.MouseSelect);
        }

        /// <summary>
        /// 移動モードの設定
        /// </summary>
        /// <param name="mode">移動モード有無</param>
        private void SetMoveMode(bool mode)
        {
            // Rebinding the left button on the shared controller switches every panel between
            // panning and rectangle zoom at once; the button image and tooltip follow the mode.
            if (mode)
            {
                // 移動許可
                plotController.BindMouseDown(OxyMouseButton.Left, MultipleAxesPlotCommands.MultipleAxesPanAt);         // MouseL
                this.btnMoveMode.Image = Resources.PANNING_ABLE_28X;
                toolTip.SetToolTip(this.btnMoveMode, Resources.TS_DESC_TOOLTIP_PANNING_ON);
            }
            else
            {
                // 移動不許可
                plotController.BindMouseDown(OxyMouseButton.Left, MultipleAxesPlotCommands.MultipleAxesZoomRectangle);  // MouseL
                this.btnMoveMode.Image = Resources.PANNING_DISABLE_28X;
                toolTip.SetToolTip(this.btnMoveMode, Resources.TS_DESC_TOOLTIP_PANNING_OFF);
            }
        }

        /// <summary>
        /// 波形位置合わせボタンの有効制御
        /// </summary>
        private void SetCurrentWindowPosChange()
        {
            // The position button is enabled only in EachChannel mode for CurrentWaveNo. It is
            // recomputed after Load, window selection and every channel-axis change, matching the
            // guard in BtnPositionMove_Click.
            if (this.ViewModel.Model.GetChannelAxisMode(this.ViewModel.Model.CurrentWaveNo) == (int)Constant.ChannelAxisMode.EachChannel)
            {
                this.btnPositionMove.Enabled = true;
            }
            else
            {
                this.btnPositionMove.Enabled = false;
            }
        }
    }
}
