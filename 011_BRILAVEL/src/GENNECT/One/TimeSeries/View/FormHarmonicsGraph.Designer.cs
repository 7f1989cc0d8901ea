using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using GENNECTXHelper;
using BRILAVEL.GENNECT.One.TimeSeries.Helper;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using WeifenLuo.WinFormsUI.Docking;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.PW336XBarVectListCommon;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.PW336XBarGraphParam;
using static BRILAVEL.GENNECT.One.Win32.User32;
using System.Runtime.InteropServices;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public class FormHarmonicsGraph : Form, IView
    {
        HarmonicsGraphController mController;

        FormMain mFormMain;

        public PW336XVectorParam VectorParam;
        public PW336XBarGraphParam[] BarGraphParams;
        public PW336XBarVectListCommon BarVectListCommon;
        public PW336XBarVectListOther BarVectListOther;

        public enum FormType
        {
            BARGRAPH = 0x0001,
            VECTOR = 0x0002,
            LIST = 0x0004,
        }

        /// <summary>
        /// Fonts.
        /// _But, multiple ranges font is bizarre display,
        /// 　because using instead of gaiji.
        /// </summary>
        /// <remarks>I needed several characters,
        /// 　it caused by by replacing somewhat complicated to the kanji.
        /// 　When direct representation of kanji, Mega(⊿)[M](㌳),
        /// 　Kilo(⊿)[k](㍱), Micro(μ)[μ]((U+00B5)) is bizarre expression.</remarks>
        Font[] FontTypes;
        float[] FontSize = new float[] { 14.0f, 12.0f, 9.0f, 7.0f };
        public FormHarmonicsGraph(FormMain parent)
        {
            mFormMain = parent;
            VectorParam = PW336XUiSettings.GetInstance().UiParams.VectorParam;
            BarGraphParams = PW336XUiSettings.GetInstance().UiParams.BarGraphParams;
            BarVectListCommon = PW336XUiSettings.GetInstance().UiParams.BarVectListCommon;
            BarVectListOther = PW336XUiSettings.GetInstance().UiParams.BarVectListOther;

            InitializeComponent();
            InitializeMVC();
        }

        /// <summary>
        /// Get units and digits.
        /// </summary>
        /// <param name="channel">Channel type.</param>
        /// <param name="unit">Unit</param>
        /// <param name="UnitText">Unit string</param>
        /// <returns>Unit data</returns>
        public PW336XUnit GetUnit(PW336XReader.Channel channel, PW336XReader.Unit unit, out string UnitText)
        {
            var dates = PW336XManager.GetInstance().HarmonicsData;
            UnitText = string.Empty;
            PW336XCsv.CSVDateTime.ChannelUnit channelunit;
            if (BarVectListCommon.IsAuto)
            {
                switch(channel)
                {
                    case PW336XReader.Channel.U1:
                    case PW336XReader.Channel.U2:
                    case PW336XReader.Channel.U3:
                        channelunit = dates.SVDateTime.ChannelUnits["U"];
                        break;
                    case PW336XReader.Channel.I1:
                    case PW336XReader.Channel.I2:
                    case PW336XReader.Channel.I3:
                        channelunit = dates.SVDateTime.ChannelUnits["I"];
                        break;
                    default:
                        channelunit = dates.SVDateTime.ChannelUnits["P"];
                        break;
                }
                int digit = channelunit.DigitNumber;
                if(unit == PW336XReader.Unit.PercentnOfV1)
                {
                    UnitText = "%";
                    digit = 2;
                }
                else if(unit == PW336XReader.Unit.AngleFrommV1)
                {
                    UnitText = Resources.TS_TXT_LABEL_ANGLE;
                    digit = 2;
                }
                else
                {
                    UnitText = channelunit.SubUnit + channelunit.Unit;
                }
                return new PW336XUnit
                {
                    MeasureDecimals = digit,
                    SupplementaryUnit = 0
                };
            }
            if (unit == PW336XReader.Unit.Measure)
            {
                PW336XUnit punit;
                switch (channel)
                {
                    case PW336XReader.Channel.U1:
                    case PW336XReader.Channel.U2:
                    case PW336XReader.Channel.U3:
                        channelunit = dates.SVDateTime.ChannelUnits["U"];
                        punit = BarVectListCommon.ULevel;
                        break;
                    case PW336XReader.Channel.I1:
                    case PW336XReader.Channel.I2:
                    case PW336XReader.Channel.I3:
                        channelunit = dates.SVDateTime.ChannelUnits["I"];
                        punit = BarVectListCommon.ILevel;
                        break;
                    default:
                        channelunit = dates.SVDateTime.ChannelUnits["P"];
                        punit = BarVectListCommon.PLevel;
                        break;
                }
                string unittext = channelunit.SubUnit;
                float scale = channelunit.SubUnitScale;
                if (punit.SupplementaryUnit != 0)
                {
                    if (scale != 0)
                    {
                        double d = Math.Round(Math.Log10(scale), MidpointRounding.AwayFromZero);
                        scale = (float)Math.Pow(10, -d);
                    }
                    scale *= (float)Math.Pow(10, -punit.SupplementaryUnit);

                    switch ((int)punit.SupplementaryUnit)
                    {
                        case 6:
                            unittext = Resources.TS_TXT_UNIT_MEGA;
                            break;
                        case 3:
                            unittext = Resources.TS_TXT_UNIT_KILO;
                            break;
                        case 9:
                            unittext = Resources.TS_TXT_UNIT_GIGA;
                            break;
                        case -3:
                            unittext = Resources.TS_TXT_UNIT_MILLI;
                            break;
                        case -6:
                            unittext = Resources.TS_TXT_UNIT_MICRO;
                            break;
                    }
                }
                else
                {
                    if (scale != 0)
                    {
                        double d = Math.Round(Math.Log10(scale), MidpointRounding.AwayFromZero);
                        scale = (float)Math.Pow(10, -d);
                    }
                    unittext = string.Empty;
                }
                UnitText = unittext + channelunit.Unit;
                return new PW336XUnit
                {
                    MeasureDecimals = punit.MeasureDecimals,
                    SupplementaryUnit = scale
                };
            }
            else if (unit == PW336XReader.Unit.PercentnOfV1)
            {
                UnitText = "%";
                return BarVectListCommon.POffnd;
            }
            else if (unit == PW336XReader.Unit.AngleFrommV1)
            {
                UnitText = Resources.TS_TXT_LABEL_ANGLE;
                return BarVectListCommon.Phase;
            }
            else
            {
                UnitText = string.Empty;
                return BarVectListCommon.PLevel;
            }
        }

        /// <summary>
        /// Gets the class used in the font.
        /// </summary>
        /// <param name="fontType">Font size type</param>
        /// <returns>Font</returns>
        public Font GetFont(int fontType)
        {
            return FontTypes[fontType % FontTypes.Length];
        }

        /// <summary>
        ///  Add some implementation of IController.
        /// </summary>
        /// <param name="controller">The implementation of IController.</param>
        public void AddController(IController controller)
        {
            if (!(controller is HarmonicsGraphController))
            {
                throw new InvalidCastException("Only HarmonicsGraphController is required as IController initiation.");
            }
            this.mController = (HarmonicsGraphController)controller;
        }

        /// <summary>
        /// MCV view initialize.
        /// </summary>
        /// <seealso cref="FactoryHarmonicsGraph"/>
        private void InitializeMVC()
        {
            FactoryHarmonicsGraph factory = new FactoryHarmonicsGraph();
            factory.Initialize(this);
        }

        #region 画面コントロールイベント
        /// <summary>
        /// Perform processing when form is closed
        /// </summary>
        /// <param name="sender">Notice originator</param>
        /// <param name="e">Event information</param>
        private void FormHarmonicsGraph_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Close the floating Dock Contents
            List<DockContent> list = new List<DockContent>();
            foreach (IDockContent content in docPanel.Contents)
            {
                if (content is FormPowerDebug)
                {
                    continue;
                }
                var dockcont = content as DockContent;
                if (dockcont.DockState == DockState.Float)
                {
                    list.Add(dockcont);
                }
            }
            foreach (DockContent content in list)
            {
                content.Close();
            }

            if (e.CloseReason == CloseReason.UserClosing)
            {
                this.Hide();
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Screen loading processing
        /// </summary>
        /// <param name="sender">Notice originator</param>
        /// <param name="e">Event information</param>
        private void FormHarmonicsGraph_Load(object sender, EventArgs e)
        {
            if (this.DesignMode)
            {
                return;
            }

            FontTypes = new Font[FontSize.Length];
            for (int i = 0; i < FontSize.Length; ++i)
            {
                FontTypes[i] = new Font(this.Font.FontFamily, FontSize[i]);
            }

            for (int i = 0; i < PW336XManager.GetInstance().GraphDataList.Count; ++i)
            {
                cmbDataName.Items.Add(PW336XManager.GetInstance().GraphDataList[i].DataName);
            }

            cmbDataName.SelectedIndexChanged += CmbDataName_SelectedIndexChanged;
            hsDateTime.ValueChanged += HsDateTime_ValueChanged;

            FormAdd(FormType.BARGRAPH, false);
            FormAdd(FormType.VECTOR, false);
            FormAdd(FormType.LIST, false);

            cmbDataName.SelectedIndex = 0;
            this.docPanel.Contents[0].DockHandler.Activate();

            this.btnTabAdd.Click += BtnTabAdd_Click;
            this.btnSetting.Click += BtnSetting_Click;
            this.btnUndo.Click += BtnUndo_Click;
            this.btnScreenShot.Click += BtnScreenShot_Click;

            if (BarVectListOther.GraphSize.Width == 0 || BarVectListOther.GraphSize.Height == 0)
            {
                BarVectListOther.GraphSize = ClientSize;
            }

            // text resources setting
            Text = Resources.TS_TXT_HARMFRAME_TITLE;
            btnUndo.Text = Resources.TS_TXT_HARMFRAME_BTN_UNDO;
            btnTabAdd.Text = Resources.TS_TXT_HARMFRAME_BTN_ADDTAB;
            btnScreenShot.Text = Resources.TS_TXT_HARMLIST_BTN_SCREENSHOT;
            btnSetting.Text = Resources.TS_TXT_HARMFRAME_BTN_SETTING;
            // tooltips
            toolTip1.SetToolTip(this.btnUndo, Resources.TS_TXT_HARMFRAME_TOOLTIP_UNDO);
            toolTip1.SetToolTip(this.btnTabAdd, Resources.TS_TXT_HARMFRAME_TOOLTIP_ADDTAB);
            toolTip1.SetToolTip(this.btnScreenShot, Resources.TS_TXT_HARMFRAME_TOOLTIP_SCREENSHOT);
            toolTip1.SetToolTip(this.btnSetting, Resources.TS_TXT_HARMFRAME_TOOLTIP_SETTING);

            if (BarVectListOther.GraphSize.Width != 0)
            {
                if (BarVectListOther.GraphSize.Height != 0)
                {
                    ClientSize = BarVectListOther.GraphSize;
                }
            }

            SizeChanged += FormHarmonicsGraph_SizeChanged;
        }

        private void FormHarmonicsGraph_SizeChanged(object sender, EventArgs e)
        {
            if(WindowState != FormWindowState.Minimized)
            {
                BarVectListOther.GraphSize = ClientSize;
            }
        }

        /// <summary>
        /// The processing when the screen shot button is clicked.
        /// </summary>
        /// <param name="sender">Notice originator</param>
        /// <param name="e">The processing when the screen shot button is clicked.</param>
        private void BtnScreenShot_Click(object sender, EventArgs e)
        {
            // Get the host screen.
            Screen screen = Screen.FromControl(this);

            // Get the screen resolution
            DEVMODE lpDevMode = new DEVMODE();
            lpDevMode.dmSize = (short)Marshal.SizeOf(typeof(DEVMODE));

            EnumDisplaySettings(screen.DeviceName, -1, ref lpDevMode);
            double ratew = (double)lpDevMode.dmPelsWidth / (double)screen.Bounds.Width;
            double rateh = (double)lpDevMode.dmPelsHeight / (double)screen.Bounds.Height;

            // Effective when you change the screen resolution.
            Size size = docPanel.ClientSize;
            size.Width = (int)(size.Width * ratew);
            size.Height = (int)(size.Height * rateh);
            Bitmap bitmap_o = new Bitmap(size.Width, size.Height);
            Point point = PointToScreen(docPanel.Location);
            point.X = (int)(point.X * ratew);
            point.Y = (int)(point.Y * rateh);
            using (Graphics graphics = Graphics.FromImage(bitmap_o))
            {
                graphics.CopyFromScreen(point, new Point(0, 0), size);
            }


            { // Clip to the PictureBox on the screen.
                Rectangle rectangle = new Rectangle(0, 0, docPanel.ClientSize.Width, docPanel.ClientSize.Height);
                Bitmap bitmap = new Bitmap(docPanel.ClientSize.Width, docPanel.ClientSize.Height);
                using (Graphics graphics = Graphics.FromImage(bitmap))
                {
                    graphics.DrawImage(image: bitmap_o,
                                        destRect: rectangle,
                                        srcX: 0,
                                        srcY: 0,
                                        srcWidth: size.Width,
                                        srcHeight: size.Height,
                                        srcUnit: GraphicsUnit.Pixel,
                                        imageAttrs: null,
                                        callback: null);
                }

                using (FormPowerScreenShot dlg = new FormPowerScreenShot(null))
                {
                    if (dlg.ShowDialog(this) == DialogResult.OK)
                    {
                        try
                        {
                            // Send to the clipboard.
                            if (string.IsNullOrEmpty(dlg.FileName))
                            {
                                Clipboard.SetImage(bitmap);
                            }
                            else // Save the file.
                            {
                                bitmap.Save(dlg.FileName, System.Drawing.Imaging.ImageFormat.Png);
                            }
                        }
                        catch (Exception ex)
                        {
                            MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, ex.Message);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The processing when the undo button is clicked.
        /// </summary>
        /// <param name="sender">Notice originator</param>
        /// <param name="e">Event information</param>
        private void BtnUndo_Click(object sender, EventArgs e)
        {
            if (docPanel.Contents.Count <= 1)
            {
                return;
            }

            DockPane pane = null;
            foreach (IDockContent content in docPanel.Contents)
            {
                if (content.DockHandler.DockState == DockState.Document)
                {
                    pane = content.DockHandler.PanelPane;
                    break;
                }
            }
            if (pane == null)
            {
                docPanel.Contents[0].DockHandler.DockState = DockState.Document;
                pane = docPanel.Contents[0].DockHandler.PanelPane;
            }
            foreach (IDockContent content in docPanel.Contents)
            {
                content.DockHandler.PanelPane = pane;
                if (content.DockHandler.IsFloat)
                {
                    content.DockHandler.DockState = DockState.Document;
                }
            }
        }

        /// <summary>
        /// The processing when the tab add button is clicked.
        /// </summary>
        /// <param name="sender">Notice originator</param>
        /// <param name="e">Event information</param>
        private void BtnTabAdd_Click(object sender, EventArgs e)
        {
            using (FormPW336XViewSelect dlg = new FormPW336XViewSelect())
            {
                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    FormAdd(dlg.SelectFormType, true);
                }
            }
        }

        void UpdateParams(bool resetBarAll)
        {
            Dictionary<string, object> args = new Dictionary<string, object>();
            this.ClientSize = BarVectListOther.GraphSize;
            args["Refresh"] = true;
            args["ResetBarAll"] = resetBarAll;
            bool[] resetYaxis = new bool[BarGraphParams.Length];
            for(int i = 0; i < resetYaxis.Length; ++i)
            {
                resetYaxis[i] = true;
            }
            args["ResetYaxis"] = resetYaxis;
            foreach (IDockContent content in docPanel.Contents)
            {
                ((ICommand)content).Execute(args, null);
            }
        }

        /// <summary>
        /// The processing when the setting button is clicked.
        /// </summary>
        /// <param name="sender">Notice originator</param>
        /// <param name="e">Event information</param>
        private void BtnSetting_Click(object sender, EventArgs e)
        {
            using (FormHarmonicsGraphSetting dlg = new FormHarmonicsGraphSetting(this))
            {
                BarVectListOther.GraphSize = ClientSize;
                dlg.VectorParam = VectorParam;
                dlg.BarGraphParams = BarGraphParams;
                dlg.BarVectListCommon = BarVectListCommon;
                dlg.BarVectListOther = BarVectListOther;
                dlg.UpdateGraph += (se, ev) =>
                {
                    UpdateParams(dlg.ResetBarAll);
                };
                if (dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    UpdateParams(dlg.ResetBarAll);
                }
            }
        }
        #endregion

        #region 内部処理
        /// <summary>
        /// Measurement info change processing
        /// </summary>
        /// <param name="sender">Notice originator</param>
        /// <param name="e">Event information</param>
        void HsDateTime_ValueChanged(object sender, EventArgs e)
        {
            var args = new Dictionary<string, object>
            {
                { "DataIndex", hsDateTime.Value }
            };
            ChangeData(args);
        }


        /// <summary>
        /// Data change processing
        /// </summary>
        /// <param name="args">Command execution parameters</param>
        private void ChangeData(Dictionary<string, object> args)
        {
            if(args.ContainsKey("DataIndex"))
            {
                int index = (int)args["DataIndex"];
                var dates = PW336XManager.GetInstance().HarmonicsData;
                txtDateTime.Text = dates.DateTimes[index].ToString(ConstantPW336X.DateTimeFormat);
            }

            foreach (var content in docPanel.Contents)
            {
                ((ICommand)content).Execute(args, null);
            }
        }

        /// <summary>
        /// Data item change handling
        /// </summary>
        /// <param name="sender">Notice originator</param>
        /// <param name="e">Event information</param>
        private void CmbDataName_SelectedIndexChanged(object sender, EventArgs e)
        {
            mFormMain.Cursor = Cursors.WaitCursor;
            PW336XManager.GetInstance().SelectHarmonicsData(cmbDataName.Items[cmbDataName.SelectedIndex] as string);
            PW336XManager.PW336XType type = PW336XManager.GetInstance().GetPW336XType(cmbDataName.Items[cmbDataName.SelectedIndex] as string);

            hsDateTime.ValueChanged -= HsDateTime_ValueChanged;
            {
                hsDateTime.Minimum = 0;
                hsDateTime.Maximum = PW336XManager.GetInstance().HarmonicsData.Counts + hsDateTime.LargeChange - 2;
                hsDateTime.Value = 0;
                txtDateTime.Text = PW336XManager.GetInstance().HarmonicsData.DateTimes[0].ToString(ConstantPW336X.DateTimeFormat);
                var args = new Dictionary<string, object>
                {
                    { "DataChange", true },
                    { "DataIndex", 0 },
                    { "PW336XType", type }
                };
                ChangeData(args);
            }
            hsDateTime.ValueChanged += HsDateTime_ValueChanged;

            mFormMain.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Additional processing of forms
        /// </summary>
        /// <param name="formType">Display graph type</param>
        /// <param name="dataupdate">Data update, false if it is not update before formed</param>
        /// <returns>Returns true on success, false if you fail</returns>
        bool FormAdd(FormType formType, bool dataupdate = false)
        {
            int n = 0;
            foreach (IDockContent content in docPanel.Contents)
            {
                if (formType == FormType.VECTOR && (content is FormPowerVector ||
                    content is FormPowerVector2))
                {
                    ++n;
                    if (n == 4
                        )
                    {
                        return false;
                    }
                }
                else if(formType == FormType.BARGRAPH && content is FormPowerBarGraph)
                {
                    ++n;
                    if(n == 3)
                    {
                        return false;
                    }
                }
                else if(formType == FormType.LIST && content is FormPowerList)
                {
                    ++n;
                    if(n == 3)
                    {
                        return false;
                    }
                }
            }

            DockContent dcontent = null;
            switch (formType)
            {
                case FormType.BARGRAPH:
                    dcontent = new FormPW336XBarGraph(mController);
                    break;
                case FormType.VECTOR:
                    dcontent = new FormPW336XVector(mController);
                    break;
                case FormType.LIST:
                    dcontent = new FormPW336XList(mController);
                    break;
            }
            if (dcontent != null)
            {
                dcontent.HideOnClose = false;
                dcontent.Show(docPanel);
                dcontent.DockStateChanged += new EventHandler(Form_DockStateChanged);

                if (dataupdate)
                {
                    PW336XManager.PW336XType type = PW336XManager.GetInstance().GetPW336XType(cmbDataName.Items[cmbDataName.SelectedIndex] as string);
                    var args = new Dictionary<string, object>
                    {
                        { "DataChange", true },
                        { "DataIndex", hsDateTime.Value },
                        { "PW336XType", type }
                    };
                    ((ICommand)dcontent).Execute(args, null);
                }
            }

            return true;
        }

        /// <summary>
        /// Docking window format changes.
        /// </summary>
        /// <param name="sender">Notice originator</param>
        /// <param name="e">The processing at the time of changing the docking window format.</param>
        void Form_DockStateChanged(object sender, EventArgs e)
        {
            DockState state = (sender as DockContent).DockState;
        }
        #endregion

        #region InitializeComponent
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BRILAVEL.GENNECT.One.TimeSeries.View.FormHarmonicsGraph));
            this.btnScreenShot = new System.Windows.Forms.Button();
            this.btnTabAdd = new System.Windows.Forms.Button();
            this.label8 = new System.Windows.Forms.Label();
            this.btnNextCursor = new BRILAVEL.GENNECT.One.Gui.Winforms.Button.ButtonClickRepeat(this.components);
            this.btnPrevCursor = new BRILAVEL.GENNECT.One.Gui.Winforms.Button.ButtonClickRepeat(this.components);
            this.btnUndo = new System.Windows.Forms.Button();
            this.docPanel = new WeifenLuo.WinFormsUI.Docking.DockPanel();
            this.cmbDataName = new System.Windows.Forms.ComboBox();
            this.hsDateTime = new System.Windows.Forms.HScrollBar();
            this.txtDateTime = new System.Windows.Forms.TextBox();
            this.btnSetting = new System.Windows.Forms.Button();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.SuspendLayout();
            // 
            // btnScreenShot
            // 
            this.btnScreenShot.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnScreenShot.Location = new System.Drawing.Point(269, 12);
            this.btnScreenShot.Name = "btnScreenShot";
            this.btnScreenShot.Size = new System.Drawing.Size(129, 23);
            this.btnScreenShot.TabIndex = 3;
            this.btnScreenShot.Text = "Take Screenshot";
            this.btnScreenShot.UseVisualStyleBackColor = true;
            // 
            // btnTabAdd
            // 
            this.btnTabAdd.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnTabAdd.Location = new System.Drawing.Point(98, 12);
            this.btnTabAdd.Name = "btnTabAdd";
            this.btnTabAdd.Size = new System.Drawing.Size(75, 23);
            this.btnTabAdd.TabIndex = 1;
            this.btnTabAdd.Text = "Add Tab";
            this.btnTabAdd.UseVisualStyleBackColor = true;
            // 
            // label8
            // 
            this.label8.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label8.AutoSize = true;
            this.label8.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label8.Location = new System.Drawing.Point(722, 17);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(103, 12);
            this.label8.TabIndex = 12;
            this.label8.Text = "Time-series cursor";
            this.label8.TextAlign = System.Drawing.ContentAlignment.TopRight;
            this.label8.Visible = false;
            // 
            // btnNextCursor
            // 
            this.btnNextCursor.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnNextCursor.Image = ((System.Drawing.Image)(resources.GetObject("btnNextCursor.Image")));
            this.btnNextCursor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnNextCursor.Location = new System.Drawing.Point(936, 12);
            this.btnNextCursor.Name = "btnNextCursor";
            this.btnNextCursor.Size = new System.Drawing.Size(60, 23);
            this.btnNextCursor.TabIndex = 9;
            this.btnNextCursor.UseVisualStyleBackColor = true;
            this.btnNextCursor.Visible = false;
            // 
            // btnPrevCursor
            // 
            this.btnPrevCursor.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnPrevCursor.Image = ((System.Drawing.Image)(resources.GetObject("btnPrevCursor.Image")));
            this.btnPrevCursor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnPrevCursor.Location = new System.Drawing.Point(870, 12);
            this.btnPrevCursor.Name = "btnPrevCursor";
            this.btnPrevCursor.Size = new System.Drawing.Size(60, 23);
            this.btnPrevCursor.TabIndex = 8;
            this.btnPrevCursor.UseVisualStyleBackColor = true;
            this.btnPrevCursor.Visible = false;
            // 
            // btnUndo
            // 
            this.btnUndo.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnUndo.Location = new System.Drawing.Point(12, 12);
            this.btnUndo.Name = "btnUndo";
            this.btnUndo.Size = new System.Drawing.Size(75, 23);
            this.btnUndo.TabIndex = 0;
            this.btnUndo.Text = "Undo";
            this.btnUndo.UseVisualStyleBackColor = true;
            // 
            // docPanel
            // 
            this.docPanel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.docPanel.DefaultFloatWindowSize = new System.Drawing.Size(800, 600);
            this.docPanel.DockBackColor = System.Drawing.SystemColors.ControlDarkDark;
            this.docPanel.DocumentStyle = WeifenLuo.WinFormsUI.Docking.DocumentStyle.DockingSdi;
            this.docPanel.Location = new System.Drawing.Point(12, 67);
            this.docPanel.Name = "docPanel";
            this.docPanel.Theme = new DockPanelTheme.PlainTheme();
            this.docPanel.Size = new System.Drawing.Size(984, 650);
            this.docPanel.TabIndex = 10;
            // 
            // cmbDataName
            // 
            this.cmbDataName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDataName.FormattingEnabled = true;
            this.cmbDataName.Location = new System.Drawing.Point(12, 41);
            this.cmbDataName.Name = "cmbDataName";
            this.cmbDataName.Size = new System.Drawing.Size(121, 20);
            this.cmbDataName.TabIndex = 5;
            // 
            // hsDateTime
            // 
            this.hsDateTime.LargeChange = 1;
            this.hsDateTime.Location = new System.Drawing.Point(267, 43);
            this.hsDateTime.Name = "hsDateTime";
            this.hsDateTime.Size = new System.Drawing.Size(200, 17);
            this.hsDateTime.TabIndex = 7;
            // 
            // txtDateTime
            // 
            this.txtDateTime.Location = new System.Drawing.Point(139, 42);
            this.txtDateTime.Name = "txtDateTime";
            this.txtDateTime.ReadOnly = true;
            this.txtDateTime.Size = new System.Drawing.Size(120, 19);
            this.txtDateTime.TabIndex = 6;
            this.txtDateTime.Text = "2024/09/01 12:00:00";
            // 
            // btnSetting
            // 
            this.btnSetting.Location = new System.Drawing.Point(406, 12);
            this.btnSetting.Name = "btnSetting";
            this.btnSetting.Size = new System.Drawing.Size(109, 23);
            this.btnSetting.TabIndex = 4;
            this.btnSetting.Text = "Setting";
            this.btnSetting.UseVisualStyleBackColor = true;
            // 
            // FormHarmonicsGraph
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1008, 729);
            this.Controls.Add(this.btnSetting);
            this.Controls.Add(this.txtDateTime);
            this.Controls.Add(this.hsDateTime);
            this.Controls.Add(this.cmbDataName);
            this.Controls.Add(this.btnScreenShot);
            this.Controls.Add(this.btnTabAdd);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.btnNextCursor);
            this.Controls.Add(this.btnPrevCursor);
            this.Controls.Add(this.btnUndo);
            this.Controls.Add(this.docPanel);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(640, 480);
            this.Name = "FormHarmonicsGraph";
            this.Text = "高調波グラフ・リスト";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormHarmonicsGraph_FormClosing);
            this.Load += new System.EventHandler(this.FormHarmonicsGraph_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button btnScreenShot;
        private System.Windows.Forms.Button btnTabAdd;
        private System.Windows.Forms.Label label8;
        private BRILAVEL.GENNECT.One.Gui.Winforms.Button.ButtonClickRepeat btnNextCursor;
        private BRILAVEL.GENNECT.One.Gui.Winforms.Button.ButtonClickRepeat btnPrevCursor;
        private System.Windows.Forms.Button btnUndo;
        private WeifenLuo.WinFormsUI.Docking.DockPanel docPanel;
        private System.Windows.Forms.ComboBox cmbDataName;
        private System.Windows.Forms.HScrollBar hsDateTime;
        private System.Windows.Forms.TextBox txtDateTime;
        private System.Windows.Forms.Button btnSetting;
        private System.Windows.Forms.ToolTip toolTip1;
        #endregion
    }
}
