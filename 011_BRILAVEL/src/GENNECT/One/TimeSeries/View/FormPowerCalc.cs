/*
 * Hosts the power-calculation window: a docking panel of vector, bar-graph and list views that all
 * share one MainViewController model. The constructor copies channel metadata and the channel
 * structure from the parent FormMain, opens same-file channel I/O for channel 0, builds the
 * PowerDegreeManager and syncs wiring settings from the channels. Cursor moves from arrow keys or
 * buttons step the model's CursorPoint and are sent back to the waveform viewer through
 * WaveListEvent. Cursor values coming from the viewer are turned into sample indexes, and then an
 * "Update" command is broadcast to every docked view that implements ICommand.
 */
using GENNECTXHelper;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Gui.Winforms.Button;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Helper;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Setting;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using BRILAVEL.GENNECT.One.Win32;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 電力計算ビューソフトウィンドウのViewクラスです。
    /// </summary>
    public class FormPowerCalc : Form, IView
    {
        private MainViewController mController = null;

        /// <summary>
        /// Raised by ViewerCursorMove with an EVENT_MOVE_CURSOR_AB payload; if nothing has
        /// subscribed, the cursor move is not forwarded anywhere.
        /// </summary>
        public event WaveListEventHandler WaveListEvent;
        private FormPowerDebug mFormPowerDebug = null;
        /// <summary>
        /// Display labels for the three cursor modes, used by GetCurrentValueString; looking up any
        /// other CursorMode would throw KeyNotFoundException.
        /// </summary>
        private Dictionary<CursorMode, string> cursorName = new Dictionary<CursorMode, string>() { { CursorMode.BASE, Properties.Resources.TS_TXT_COMMON_CURSOR_TRACE },
                                                                                                   { CursorMode.CURSOR_A, Properties.Resources.TS_TXT_COMMON_CURSOR_TRACE_A },
                                                                                                   { CursorMode.CURSOR_B, Properties.Resources.TS_TXT_COMMON_CURSOR_TRACE_B } };
        /// <summary>
        /// Throttle clock for arrow-key cursor moves; it is started in the constructor and
        /// restarted by IsKeyPressOK on each accepted press.
        /// </summary>
        private Stopwatch mStopWatch = new Stopwatch();
        private FormMain main_form1;
        public FormPowerCalc(FormMain parent)
        {
            InitializeComponent();
            main_form1 = parent;
            // The lines below dereference mController, so this initialization must have assigned
            // the controller before they run.
            InitializeMVC();
            string debugMessge = string.Empty;

            // When the structure has no all-channel list, the ordinary ChannelMetaData list stands
            // in for it; either way the model ends up sharing the parent's ChannelStructure
            // object.
            if (main_form1.ViewModel.Model.ChannelStructure.ChannelMetaDataDirectAllCh == null)
            {
                //同一ファイルのPowerCalc対応でChannelMetaDataDirectAllChをコピー
                mController.Model.ChannelMetaDataDirectAllCh = main_form1.ViewModel.Model.ChannelStructure.ChannelMetaData;
                debugMessge = mController.Model.ChannelMetaDataDirectAllCh.Count.ToString();
                mController.Model.ChannelStructure = main_form1.ViewModel.Model.ChannelStructure;
            }
            else
            {
                //同一ファイルのPowerCalc対応でChannelMetaDataDirectAllChをコピー
                mController.Model.ChannelMetaDataDirectAllCh = main_form1.ViewModel.Model.ChannelStructure.ChannelMetaDataDirectAllCh;
                debugMessge =mController.Model.ChannelMetaDataDirectAllCh.Count.ToString();
                mController.Model.ChannelStructure = main_form1.ViewModel.Model.ChannelStructure;
            }

            //同一ファイルのPowerCalc対応
            long ch1 = 0;
            // Channel 0 serves as the reference channel throughout the form, so the list must not
            // be empty or the indexer throws.
            var meta1 = mController.Model.ChannelMetaDataDirectAllCh[(int)ch1];
            if (meta1._Data._Direct._DataChannelType == ChannelTypeSameFile)
            {
                // The data file path is built as RootDir plus a backslash plus the channel's
                // stored file name before the same-file reader is opened.
                meta1.ChannelDataFile = mController.Model.ChannelStructure.RootDir + @"\" + meta1._Data._Direct._DataFileName;
                ChannelSameIO.PowerCalcOpen(meta1);
            }

            // Must run before the IsSecondary check below, which reads the manager created here.
            mController.Model.PowerDegreeManager = new PowerDegreeManager(mController.Model.ChannelMetaDataDirectAllCh, mController.Model.ChannelStructure.ChannelMetaData);

            //結線情報を同期した上でUIに表示
            WireDataSetting wireDataSetting = WireDataSetting.LoadSetting();

            //本体
            //今回の起動時のファイルが持っている結線情報
            //しかしSCチャンネルを除いて最初に見つかった奴にした方が良い
            string wire_info = string.Empty;
            // Primary wiring comes from the first channel whose name does not end in "SC"; if
            // every channel ends in "SC", an empty wiring string is passed to UpdateWire.
            ChannelMetaData meta = mController.Model.ChannelMetaDataDirectAllCh.Find(x => { return x._Name.EndsWith("SC") == false; });
            if(meta != null)
            {
                wire_info = meta._Data._Direct._WireInfo;
            }
            wireDataSetting.UpdateWire(PowerDegreeManager.InstrumentPrimary, wire_info);

            //SC
            if (mController.Model.PowerDegreeManager.IsSecondary == true)
            {
                //今回の起動時のファイルが持っている結線情報
                //しかしSCチャンネルが見つかった奴にした方が良い
                wire_info = string.Empty;
                // Secondary wiring is taken from the first channel whose name does end in "SC",
                // with the same empty-string fallback.
                meta = mController.Model.ChannelMetaDataDirectAllCh.Find(x => { return x._Name.EndsWith("SC") == true; });
                if (meta != null)
                {
                    wire_info = meta._Data._Direct._WireInfo;
                }
                wireDataSetting.UpdateWire(PowerDegreeManager.InstrumentSecondary, wire_info);
            }

            // Starting here means the first arrow key is accepted only once more than 200 ms have
            // passed since construction.
            mStopWatch.Start();

            
        }

        ~FormPowerCalc()
        {
            long ch1 = 0;
            // Repeats the constructor's channel-0 type test so the close call is paired with the
            // PowerCalcOpen done there; it runs on the finalizer thread.
            var meta1 = mController.Model.ChannelMetaDataDirectAllCh[(int)ch1];
            if (meta1._Data._Direct._DataChannelType == ChannelTypeSameFile)
            {
                ChannelSameIO.PowerCalcClose();
            }
        }

        /// <summary>
        /// Controllerを登録する
        /// </summary>
        /// <param name="controller">登録するController</param>
        /// <exception cref="InvalidCastException">パラメータが<see cref="MainViewController"/>でない場合にスローされる</exception>
        public void AddController(IController controller)
        {
            // Only a MainViewController is accepted, because the rest of the form reads its Model
            // and View members directly.
            if (!(controller is MainViewController))
                throw new InvalidCastException("Only MainViewController is required as IController initiation.");
            mController = (MainViewController)controller;
        }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            switch (keyData)
            {
                // Left and Right always return true, even when throttled, so the keys are consumed
                // and never reach the base dialog-key navigation.
                case Keys.Left:
                    if(IsKeyPressOK() == true)
                    {
                        //カーソルのキータッチを受けるにはFocusが必要
                        if(btnPrevCursor.Focused == false)
                        {
                            // Focus is moved onto the cursor button so that later key touches are
                            // received there.
                            btnPrevCursor.Focus();
                        }
                        BtnPrevCursor_Click(null, null);
                    }
                    return true;
                case Keys.Right:
                    if (IsKeyPressOK() == true)
                    {
                        //カーソルのキータッチを受けるにはFocusが必要
                        if (btnNextCursor.Focused == false)
                        {
                            btnNextCursor.Focus();
                        }
                        BtnNextCursor_Click(null, null);
                    }
                    return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        //カーソル操作は劇遅PCがあり連続的に矢印キーを押さすと処理が追いつかないので適切に捨てる
        private bool IsKeyPressOK()
        {
            // Example: after a restart, a press at 150 ms is dropped, while a press at 250 ms is
            // accepted and restarts the clock.
            if(mStopWatch.ElapsedMilliseconds > 200)
            {
                mStopWatch.Restart();
                return true;
            }
            return false;
        }

        private void InitializeMVC()
        {
            FactoryPowerCalc factory = new FactoryPowerCalc();
            factory.Initialize(this);
        }

        private void FormPowerCalc_Load(object sender, EventArgs e)
        {
            // In the designer, no views or handlers are created.
            if (DesignMode)
            {
                return;
            }

            // These handlers are wired here rather than in InitializeComponent; only btnWire is
            // hooked up in the generated code.
            this.btnPrevCursor.LeftButtonClick += this.BtnPrevCursor_Click;
            this.btnNextCursor.LeftButtonClick += this.BtnNextCursor_Click;
            this.btnUndo.Click += this.BtnUndo_Click;
            this.btnTabAdd.Click += this.BtnTabAdd_Click;

            //他のタブの表示順や選択状態を保存する場合はoption.xmlに保存しますが
            //工数アップしますし需要も多くないのでハードコードでカスタマイズしない方針にしました

            FormAdd(FormType.VECTOR8);
            // The vector view is added first, which is why Contents[0] below is the vector.
            FormAdd(FormType.BARGRAPH);
            FormAdd(FormType.LIST);

            //ベクトルを先頭でアクティブにする
            docPanel.Contents[0].DockHandler.Activate();

            //フォーム表示時にベクトルを更新
            this.VisibleChanged += this.FormPowerCalc_VisibleChanged;

            this.btnScreenShot.Click += this.BtnScreenShot_Click;
        }

        /// <summary>
        /// Captures the docking area at physical pixel size and scales it back to its logical size,
        /// then sends it to the clipboard or a PNG file.
        /// </summary>
        private void BtnScreenShot_Click(object sender, EventArgs e)
        {
            //表示中ディスプレイの実解像度からスケーリング倍率を求める
            var currentScreen = Screen.FromControl(this);
            User32.DEVMODE dm = new User32.DEVMODE();
            dm.dmSize = (short)Marshal.SizeOf(typeof(User32.DEVMODE));
            //ENUM_CURRENT_SETTINGS
            User32.EnumDisplaySettings(currentScreen.DeviceName, -1, ref dm);

            // The mode width from EnumDisplaySettings (index -1, the current mode) over the
            // logical bounds gives the scale; e.g. 3840 / 2560 = 1.5.
            var systemScaleX = (double)dm.dmPelsWidth / currentScreen.Bounds.Width;
            var systemScaleY = (double)dm.dmPelsHeight / currentScreen.Bounds.Height;

            // At a scale of 1.5, an 800x600 client area is captured as 1200x900 pixels.
            var screenSize = new Size(
                (int)(docPanel.ClientSize.Width * systemScaleX), 
                (int)(docPanel.ClientSize.Height * systemScaleY));

            var screenshot = new Bitmap(screenSize.Width, screenSize.Height);
            var screenpos = this.PointToScreen(docPanel.Location);

            // The logical screen position is scaled the same way, so CopyFromScreen reads from the
            // matching physical coordinates.
            screenpos.X = (int)(screenpos.X * systemScaleX);
            screenpos.Y = (int)(screenpos.Y * systemScaleY);

            using (Graphics g = Graphics.FromImage(screenshot)) {
                g.CopyFromScreen(screenpos, new Point(0, 0), screenSize);
            }

            //表示サイズに縮小する
            var destRect = new Rectangle(0, 0, docPanel.ClientSize.Width, docPanel.ClientSize.Height);
            var resized = new Bitmap(docPanel.ClientSize.Width, docPanel.ClientSize.Height);
            using (Graphics g = Graphics.FromImage(resized)) {
                // The 1200x900 capture from the example is drawn into an 800x600 bitmap, so the
                // saved image has the on-screen logical size.
                g.DrawImage(screenshot, destRect, 0, 0, screenSize.Width, screenSize.Height, GraphicsUnit.Pixel);
            }

            using (FormPowerScreenShot dlg = new FormPowerScreenShot(null)) {
                DialogResult dr = dlg.ShowDialog(this);
                if (dr == DialogResult.OK) {
                    try {
                        // An empty file name from the dialog means the image is copied to the
                        // clipboard; otherwise it is saved as a PNG file.
                        if (string.IsNullOrEmpty(dlg.FileName)) {
                            Clipboard.SetImage(resized);
                        }
                        else {
                            resized.Save(dlg.FileName, ImageFormat.Png);
                        }
                    }
                    catch (Exception ex)
                    {
                        // Clipboard or file errors are shown to the user as a warning instead of
                        // being passed on.
                        MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, ex.Message);
                    }
                }
            }
        }

        private void BtnTabAdd_Click(object sender, EventArgs e)
        {
            //グラフ追加
            using (FormPowerViewSelect frm = new FormPowerViewSelect())
            {
                // The view is added only on OK; FormAdd may still refuse it when the type is at
                // its limit.
                var result = frm.ShowDialog();
                if (result == DialogResult.OK)
                {
                    FormAdd(frm.SelectFormType);
                }
            }
        }

        /// <summary>
        /// BARGRAPH and LIST take the implicit values 3 and 4.
        /// </summary>
        public enum FormType
        {

            VECTOR8 = 1,
            VECTOR3 = 2,
            BARGRAPH,
            LIST,

        }

        /// <summary>
        /// 種類ごとの上限数に達していなければグラフを追加する
        /// </summary>
        /// <param name="formType"></param>
        /// <returns></returns>
        private bool FormAdd(FormType formType)
        {
            // Counts the existing views of the requested family; both vector forms count toward
            // one shared limit.
            int cnt = 0;
            foreach (var content in docPanel.Contents)
            {
                if (formType == FormType.VECTOR8 || formType == FormType.VECTOR3)
                {
                    if ((content is FormPowerVector) == false && (content is FormPowerVector2) == false)
                    {
                        continue;
                    }
                    cnt++;
                    // The test fires on the fourth existing vector, so up to four vectors can
                    // exist: with three present the count stops at 3 and a fourth is added.
                    if (cnt == 4)
                    {
                        return false;
                    }
                }
                else if (formType == FormType.BARGRAPH)
                {
                    if ((content is FormPowerBarGraph) == false)
                    {
                        continue;
                    }
                    cnt++;
                    // Likewise, bar graphs are capped at three: with two present the count reaches
                    // 2 and a third is added.
                    if (cnt == 3)
                    {
                        return false;
                    }
                }
                else if (formType == FormType.LIST)
                {
                    if ((content is FormPowerList) == false)
                    {
                        continue;
                    }
                    cnt++;
                    if (cnt == 3)
                    {
                        return false;
                    }
                }
            }

            DockContent form = null;
            switch (formType)
            {
                case FormType.VECTOR8:
                    form = new FormPowerVector(mController);
                    break;
                case FormType.VECTOR3:
                    form = new FormPowerVector2(mController);
                    break;
                case FormType.BARGRAPH:
                    form = new FormPowerBarGraph(mController);
                    break;
                case FormType.LIST:
                    form = new FormPowerList(mController);
                    break;
            }

            // With HideOnClose false, closing a view's tab removes it instead of just hiding it.
            form.HideOnClose = false;
            form.Show(docPanel);
            form.DockStateChanged += Form_DockStateChanged;
            // True means a new view was shown in docPanel; false means the type's limit was
            // already reached.
            return true;
        }

        private void Form_DockStateChanged(object sender, EventArgs e)
        {
            var state = (sender as DockContent).DockState;
        }

        private void FormPowerCalc_VisibleChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Gathers every view back into one docked pane; with zero or one view there is nothing to
        /// regroup.
        /// </summary>
        private void BtnUndo_Click(object sender, EventArgs e)
        {
            if (docPanel.Contents.Count <= 1)
            {
                return;
            }

            DockPane panel = null;
            foreach (var content in docPanel.Contents)
            {
                //ドキュメントとして表示されているPaneを探す
                if (content.DockHandler.DockState == DockState.Document)
                {
                    // The first view found in Document state supplies the target pane.
                    panel = content.DockHandler.PanelPane;
                    break;
                }
            }

            //存在しなかった場合は最初のグラフをドキュメントにする
            if (panel == null)
            {
                // If no view is docked as a document, the first view is forced into Document state
                // and its pane becomes the target.
                var content = docPanel.Contents[0];
                content.DockHandler.DockState = DockState.Document;
                panel = content.DockHandler.PanelPane;
            }

            //全てのグラフを同じPaneに戻す
            foreach (var content in docPanel.Contents)
            {
                content.DockHandler.PanelPane = panel;
                if (content.DockHandler.IsFloat)
                {
                    // Floating views are switched to Document state so they leave their float
                    // windows and join the pane.
                    content.DockHandler.DockState = DockState.Document;
                }
            }
        }

        private void UpdateVector(bool update)
        {
            // Every view that implements ViewModel.ICommand receives this tag; views that do not
            // implement it are skipped.
            Dictionary<string, object> tag = new Dictionary<string, object>()
            {
                { "Update", update }
            };

            foreach (var content in docPanel.Contents)
            {
                if (content is ViewModel.ICommand)
                {
                    (content as ViewModel.ICommand).Execute(tag, null);
                }
            }
        }

        private void Vector_Changed(object sender, EventArgs e)
        {
            UpdateVector(true);
        }

        /// <summary>
        /// Steps the cursor one sample forward; BtnPrevCursor_Click steps it one sample back.
        /// </summary>
        private void BtnNextCursor_Click(object sender, EventArgs e)
        {
            ViewerCursorLeftRight(1);
        }

        private void BtnPrevCursor_Click(object sender, EventArgs e)
        {
            ViewerCursorLeftRight(-1);
        }

        /// <summary>
        /// カーソル値を更新
        /// </summary>
        /// <param name="cursorMode">更新するカーソルの指定</param>
        /// <param name="value">カーソル値(時間の場合は相対時間秒)</param>
        public void UpdateCursorValue(CursorMode cursorMode, double value)
        {
            // The mode is stored even when the value is NaN, so a NaN call only switches cursors
            // without moving the point.
            mController.Model.CursorMode = cursorMode;
            if (double.IsNaN(value))
            {
                //値の更新を行わない
            }
            else if (cursorMode == CursorMode.BASE || cursorMode == CursorMode.CURSOR_A || cursorMode == CursorMode.CURSOR_B)
            {
                var ch1 = 0;
                var meta1 = mController.Model.ChannelMetaDataDirectAllCh[ch1];

                var model = WaveViewerModel.GetInstance();
                // Absolute-time axes map the value as a date-time; otherwise it is a relative time
                // in seconds, with zero at the start when the viewer says so.
                if (model.GetAbsoluteX(mController.Model.WaveNo) == AxisMode.ABSOLUTE_TIME)
                {
                    mController.Model.CursorPoint = mController.Model.ChannelMetaDataDirectAllCh[ch1].DateTime2Index(value);
                }
                else
                {
                    bool zeroPoint = model.GetTimeRelativeZeroPos(mController.Model.WaveNo) == TimeRelativeZeroPos.START;
                    mController.Model.CursorPoint = mController.Model.ChannelMetaDataDirectAllCh[ch1].Time2Index(value, zeroPoint);
                }

                //カーソル値をベクトル図に反映する
                UpdateVector(true);
            }
        }
        /// <summary>
        /// カーソル表示中に左右キーで移動
        /// </summary>
        /// <param name="cursorLeftRight">移動量(+1 or -1)</param>
        public void ViewerCursorLeftRight(long cursorLeftRight)
        {
            // Moves the cursor only while one of the three trace cursors is active.
            if (mController.Model.CursorMode == CursorMode.BASE || mController.Model.CursorMode == CursorMode.CURSOR_A || mController.Model.CursorMode == CursorMode.CURSOR_B) {

                var ch1 = 0;
                long min = 0;
                // The valid range is 0 to the reference channel's sample count minus one; e.g.
                // with 1000 samples and the cursor at 999, a step of +1 gives 1000 and is ignored.
                long max = mController.Model.ChannelMetaDataDirectAllCh[ch1]._Data._Count - 1;
                long newPoint = mController.Model.CursorPoint + cursorLeftRight;
                if (min <= newPoint && newPoint <= max)
                {
                    mController.Model.CursorPoint = newPoint;
                    // An accepted point is passed to the controller's View so the waveform viewer
                    // can be told about the move.
                    mController.View.ViewerCursorMove(ch1, mController.Model.CursorPoint);
                }
            }
        }
        /// <summary>
        /// Channel名からレイアウト情報を取得する
        /// </summary>
        /// <param name="ch_name"></param>
        /// <returns></returns>
        public LayoutMeta.WaveObject.ChannelDataObject.ChannelObject GetLayoutChannelObject(string ch_name)
        {
            // Resolves the power channel name to a channel through the PowerDegreeManager, then
            // looks up that channel's layout by its _Id in the current wave; returns null if no
            // channel is found.
            var info = mController.Model.PowerDegreeManager.GetChannelInfo(ch_name);
            var meta = mController.Model.PowerDegreeManager.GetChannel(info);
            if(meta == null)
            {
                return null;
            }
            var id = meta._Id;
            return WaveViewerModel.GetInstance().GetChannelObject(mController.Model.WaveNo, id, true);
        }

        public System.Drawing.Color GetChannelColor(string ch_name)
        {
            var layoutChannel = GetLayoutChannelObject(ch_name);
            if (layoutChannel != null)
            {
                // The layout colour is a hex string; for example "FF0000" parses to 0xFF0000,
                // which has alpha 0, so alpha is forced to 255 to get opaque red.
                return Color.FromArgb(255, Color.FromArgb(Convert.ToInt32(layoutChannel.MetaInfo.ChannelColor, 16)));
            }
            // Black is used when the channel has no layout entry.
            return Color.Black;
        }

        public void UpdateView()
        {
            //カーソル値をベクトル図に反映する
            UpdateVector(true);
        }
        /// <summary>
        /// 波形ビューアからの波形変更に対応する
        /// </summary>
        /// <param name="wave_no"></param>
        public void SelectWave(int wave_no)
        {
            //Waveを変更
            mController.Model.WaveNo = wave_no;
        }

        /// <summary>
        /// 波形ビューアからのカーソル変更に対応する
        /// </summary>
        /// <param name="cursor_mode"></param>
        public void SelectCursor(CursorMode cursor_mode)
        {
            //CursorModeを変更
            mController.Model.CursorMode = cursor_mode;
        }

        private string GetValueText(ChannelMetaData metaData, double value)
        {
            string strValue;
            bool isEncodeExponentChange = false;
            double value_abs = Math.Abs(value);
            // Exponent notation is forced only when no unit prefix is set and the magnitude is at
            // least 1E10.
            if (metaData._Value._UnitPrefix == string.Empty)
            {
                if (value_abs >= 1E10)
                {
                    isEncodeExponentChange = true;
                }
            }

            if (metaData._Value._DisplayType == 0 && !isEncodeExponentChange)
            {
                // The general format uses _Resolution significant digits, e.g. "{0:G5}" for
                // resolution 5; the unit prefix is appended to the format specifier and handled by
                // TimeSeriesFormatter.Default.
                var formatString = "{0:" + $"G{metaData._Value._Resolution}{metaData._Value._UnitPrefix}" + "}";
                strValue = string.Format(TimeSeriesFormatter.Default, formatString, value);
            }

            else
            {
                // The exponent format uses _DecimalPlaceNumber digits after the point, e.g.
                // "{0:E3}" for 3 decimal places.
                var formatString = "{0:" + $"E{metaData._Value._DecimalPlaceNumber}{metaData._Value._UnitPrefix}" + "}";
                strValue = string.Format(TimeSeriesFormatter.Default, formatString, value);
            }

            return strValue;
        }

        private string GetCurrentValueString(CursorMode cursorMode,double value)
        {
            string value_str;

            double minInterval = WaveViewerModel.GetInstance().MinInterval;
            value_str = ViewModel.WaveViewerViewModel.GetInstance(null).Model.GetTimeValue(mController.Model.WaveNo, value, minInterval, true);
            // The cursor label line comes first and the time text second, separated by CrLf;
            // cursorMode must be one of the three keys in cursorName.
            value_str = string.Format(Resources.TS_TXT_FORMAT_CURSOR_VALUE, cursorName[cursorMode]) + CommonUtility.CrLfStr + value_str;

            return value_str;
        }

        /// <summary>
        /// 波形ビューアからのカーソル位置変更に対応する
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="cursorPoint"></param>
        public void ViewerCursorMove(int channel, long cursorPoint)
        {
            var model = WaveViewerModel.GetInstance();
            double value = 0;
            // Turns the sample index back into the axis value, as the reverse of
            // UpdateCursorValue, using reference channel 0 for time.
            if (model.GetAbsoluteX(mController.Model.WaveNo) == AxisMode.ABSOLUTE_TIME)
            {
                value = mController.Model.ChannelMetaDataDirectAllCh[channel].Index2DateTime(cursorPoint);
            }
            else
            {
                bool zeroPoint = model.GetTimeRelativeZeroPos(mController.Model.WaveNo) == TimeRelativeZeroPos.START;
                value = mController.Model.ChannelMetaDataDirectAllCh[channel].Index2Time(cursorPoint, zeroPoint);
            }

            // Tells the viewer which focus channel, which cursor and which new position apply to
            // the move.
            Dictionary<string, object> tag = new Dictionary<string, object>()
            {
                { "id", model.LayoutMeta.Wave[mController.Model.WaveNo].ChannelData.FocusChannel },
                { "cursor", mController.Model.CursorMode },
                { "position", value }
            };
            WaveListEventArgs eventArgs = new WaveListEventArgs()
            {
                Mode = WaveListEventArgs.PROCESS_MODE.EVENT_MOVE_CURSOR_AB,
                Tag = tag
            };
            OnWaveListEvent(eventArgs);
        }
        private void OnWaveListEvent(WaveListEventArgs waveListEventArgs)
        {
            if (WaveListEvent != null)
            {
                WaveListEvent(this, waveListEventArgs);
            }
        }

        private void UpdateWire()
        {
            //ベクトル、表を更新
            Dictionary<string, object> tag = new Dictionary<string, object>()
            {
                { "UpdateWire", true }
            };

            // Sends the "UpdateWire" tag to every ICommand view, so vectors and tables rebuild for
            // the new wiring.
            foreach (var content in docPanel.Contents)
            {
                if (content is ViewModel.ICommand)
                {
                    (content as ViewModel.ICommand).Execute(tag, null);
                }
            }
        }

        private void BtnWire_Click(object sender, EventArgs e)
        {
            //結線選択ダイアログ
            using (FormSelectWire frm = new FormSelectWire(this.mController))
            {
                var result = frm.ShowDialog();
                if (result == DialogResult.OK)
                {
                    // The views are refreshed on every OK, while wiring-dependent content is
                    // rebuilt only when the dialog reports that wiring changed.
                    this.UpdateView();

                    if(frm.IsWireChange == true)
                    {
                        this.UpdateWire();
                    }
                }
            }
        }

        private void FormPowerCalc_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Floating views are gathered first and closed afterwards, because closing them
            // changes docPanel.Contents while it is being iterated.
            List<DockContent> contents = new List<DockContent>();
            foreach (var content in docPanel.Contents)
            {
                // Debug views are left open even when they float.
                if (content is FormPowerDebug)
                {
                    continue;
                }

                var c = content as DockContent;
                if (c.DockState == DockState.Float)
                {
                    contents.Add(c);
                }
            }

            foreach (var c in contents)
            {
                c.Close();
            }

            // A user close only hides the window and cancels the close, so the form and its views
            // can be shown again; other close reasons let the close go ahead.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                this.Hide();
                e.Cancel = true;
            }
        }
#region Generated code
        private System.ComponentModel.IContainer components = null;
        private ButtonClickRepeat btnNextCursor;
        private ButtonClickRepeat btnPrevCursor;
        private DockPanel docPanel;
        private System.Windows.Forms.Button btnUndo;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Button btnWire;
        private System.Windows.Forms.Button btnTabAdd;
        private System.Windows.Forms.Button btnScreenShot;

        protected override void Dispose(bool disposing)
        {
            // Disposes the designer container that owns the two repeat buttons, then lets the base
            // form release the rest.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPowerCalc));
            this.btnNextCursor = new ButtonClickRepeat(this.components);
            this.btnPrevCursor = new ButtonClickRepeat(this.components);
            this.docPanel = new DockPanel();
            this.btnUndo = new System.Windows.Forms.Button();
            this.label8 = new System.Windows.Forms.Label();
            this.btnWire = new System.Windows.Forms.Button();
            this.btnTabAdd = new System.Windows.Forms.Button();
            this.btnScreenShot = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // btnNextCursor
            // 
            resources.ApplyResources(this.btnNextCursor, "btnNextCursor");
            this.btnNextCursor.Name = "btnNextCursor";
            this.btnNextCursor.UseVisualStyleBackColor = true;
            // 
            // btnPrevCursor
            // 
            resources.ApplyResources(this.btnPrevCursor, "btnPrevCursor");
            this.btnPrevCursor.Name = "btnPrevCursor";
            this.btnPrevCursor.UseVisualStyleBackColor = true;
            // 
            // docPanel
            // 
            resources.ApplyResources(this.docPanel, "docPanel");
            this.docPanel.DefaultFloatWindowSize = new System.Drawing.Size(800, 600);
            this.docPanel.DockBackColor = System.Drawing.SystemColors.ControlDarkDark;
            this.docPanel.DocumentStyle = DocumentStyle.DockingWindow;
            this.docPanel.Name = "docPanel";
            this.docPanel.Theme = new DockPanelTheme.PlainTheme();
            // 
            // btnUndo
            // 
            resources.ApplyResources(this.btnUndo, "btnUndo");
            this.btnUndo.Name = "btnUndo";
            this.btnUndo.UseVisualStyleBackColor = true;
            // 
            // label8
            // 
            resources.ApplyResources(this.label8, "label8");
            this.label8.Name = "label8";
            // 
            // btnWire
            // 
            resources.ApplyResources(this.btnWire, "btnWire");
            this.btnWire.Name = "btnWire";
            this.btnWire.UseVisualStyleBackColor = true;
            this.btnWire.Click += new System.EventHandler(this.BtnWire_Click);
            // 
            // btnTabAdd
            // 
            resources.ApplyResources(this.btnTabAdd, "btnTabAdd");
            this.btnTabAdd.Name = "btnTabAdd";
            this.btnTabAdd.UseVisualStyleBackColor = true;
            // 
            // btnScreenShot
            // 
            resources.ApplyResources(this.btnScreenShot, "btnScreenShot");
            this.btnScreenShot.Name = "btnScreenShot";
            this.btnScreenShot.UseVisualStyleBackColor = true;
            // 
            // FormPowerCalc
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnScreenShot);
            this.Controls.Add(this.btnTabAdd);
            this.Controls.Add(this.btnWire);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.btnNextCursor);
            this.Controls.Add(this.btnPrevCursor);
            this.Controls.Add(this.btnUndo);
            this.Controls.Add(this.docPanel);
            this.Name = "FormPowerCalc";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormPowerCalc_FormClosing);
            this.Load += new System.EventHandler(this.FormPowerCalc_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
#endregion
    }
}
