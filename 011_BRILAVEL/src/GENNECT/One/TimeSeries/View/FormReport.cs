/*
 * Builds a printable report for up to eight time-series channels. The settings tab collects title,
 * author, logo, section toggles and output range. Each switch to the view tab calls UpdateReport,
 * which refills fresh typed datasets and binds them by name, with report parameters, to an
 * embedded RDLC definition. Sample rows are read from each channel's binary data file over the
 * index window that GetRange takes from the whole recording or from the A/B cursors of the shared
 * wave viewer model. User choices live in the LoggingReportUserSetting singleton: read on Load,
 * updated by the radio handler, saved on close.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Gui.Winforms.MessageBox;
using BRILAVEL.GENNECT.One.Gui.Winforms.Textbox;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Setting;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ReportSource;
using OxyPlot;
using OxyPlot.WindowsForms;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Reporting.WinForms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class FormReport : Form
    {
        #region 声明变量 
        /// <summary>
        /// 报表Logo
        /// </summary>
        private Image mLogo = null;
        /// <summary>
        /// 报表默认Logo
        /// </summary>
        private Image mLogoDefault = null;
        /// <summary>
        /// 传入的通道数据
        /// </summary>
        private List<ChannelMetaData> mChannelMetaDatas = null;
        /// <summary>
        /// 封面信息
        /// </summary>
        private dsCover mDsCover = null;
        /// <summary>
        /// 参照表
        /// </summary>
        private dsParameter mDsParameter = null;
        /// <summary>
        /// 标准头部数据
        /// </summary>
        private dsHeader mDsHeader = null;
        /// <summary>
        /// 目录数据
        /// </summary>
        private dsContents mDsContents = null;
        /// <summary>
        /// 仪器数据
        /// </summary>
        private dsInstrument mDsInstrument = null;
        /// <summary>
        /// 基本信息
        /// </summary>
        private dsInformation mDsInformation = null;
        /// <summary>
        /// 统计数据
        /// </summary>
        private dsStatistic mDsStatistic = null;
        /// <summary>
        /// 测量结果
        /// </summary>
        private dsResult mDsResult = null;
        /// <summary>
        /// 波形
        /// </summary>
        private dsGraph mDsGraph = null;
        /// <summary>
        /// 图像数据
        /// </summary>
        private dsImage mDsImage = null;
        /// <summary>
        /// 报表标题
        /// </summary>
        private string mTitle = string.Empty;
        #endregion
        #region 构造 
        /// <summary>
        /// 构造
        /// </summary>
        /// <param name="channelMetaDatas"></param>
        /// <param name="title"></param>
        public FormReport(List<ChannelMetaData> channelMetaDatas,
            string title)
        {
            // The list is kept by reference, not copied. It is stored before InitializeComponent
            // so it is already set when designer-wired handlers such as Load and
            // SelectedIndexChanged later read it.
            this.mChannelMetaDatas = channelMetaDatas;
            // mTitle feeds only the header row of each rebuilt report. It is separate from the
            // cover title the user types into tbxTitle.
            mTitle = title;
            this.InitializeComponent();

            // Subscribed after InitializeComponent because rvReport is only created there. From
            // then on, rendering errors go to RvReport_ReportError, which marks them handled and
            // shows them in the form's own message box.
            this.rvReport.ReportError += RvReport_ReportError;
        }
        #endregion
        #region　转换图像 
        /// <summary>
        /// 把字节流转换成图像
        /// </summary>
        /// <param name="bytes"></param>
        /// <returns>返回图片</returns>
        private static Image ByteArrayToImage(byte[] bytes)
        {
            // ImageConverter.ConvertFrom decodes a byte array of encoded image data into an Image.
            // The result is cast to Image, so anything the converter yields that is not an Image
            // would throw here.
            ImageConverter converter = new ImageConverter();
            return (Image)converter.ConvertFrom(bytes);
        }
        /// <summary>
        /// 把图像转换成字节流存放
        /// </summary>
        /// <param name="image"></param>
        /// <returns>返回字节</returns>
        private static byte[] ImageToByteArray(Image image)
        {
            // Used for the logo in the parameter row and for all ten image slots, because those
            // report fields hold encoded bytes. The argument comes from mLogo or mLogoDefault.
            // Each of them is given a resource image before UpdateReport can run.
            ImageConverter converter = new ImageConverter();
            return (byte[])converter.ConvertTo(image, typeof(Byte[]));
        }
        #endregion
        #region 窗体的Load和Close事件 
        /// <summary>
        /// 窗体的Load事件
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FrmReport_Load(object sender, EventArgs e)
        {
            try
            {
                // This is the same singleton instance that the radio handler writes to and that
                // FormClosing saves. Values typed in one session therefore reappear the next time
                // the form opens.
                LoggingReportUserSetting loggingReportUserSetting = LoggingReportUserSetting.GetInstance();
                this.tbxTitle.Text = loggingReportUserSetting.Title;
                this.tbxSubtitle.Text = loggingReportUserSetting.SubTitle;
                this.tbxAuthor.Text = loggingReportUserSetting.Author;
                this.tbxDestination.Text = loggingReportUserSetting.Destination;
                this.cbxList.Checked = loggingReportUserSetting.IsListVisible;
                this.cbxGraph.Checked = loggingReportUserSetting.IsPlotVisible;
                this.cbxStatistics.Checked = loggingReportUserSetting.IsStatisticsVisible;
                // mLogoDefault fills image slots that have no picture. It is set before
                // LoadLogoImage, which falls back to the same resource for mLogo whenever the
                // saved logo file cannot be used.
                this.mLogoDefault = Properties.Resources.DEFAULT_LOGO_640_120;
                // A missing, unreadable or undecodable logo file is replaced by the default logo
                // with an empty name box. A stale path in the settings therefore never stops the
                // form from opening.
                this.LoadLogoImage(loggingReportUserSetting.LogoFile);
                long startIndex;
                long dataCount;
                // GetRange reads the saved IsOutputRangeAll. When that is true it skips the cursor
                // check and returns true, so the A–B option is enabled without testing the
                // cursors. Only a saved A–B choice actually checks the cursor window against the
                // data. The computed indices are thrown away here; UpdateReport recomputes them.
                if (this.GetRange(out startIndex, out dataCount))
                {
                    this.rbtnAll.Enabled = true;
                    this.rbtnABCursor.Enabled = true;
                    // Setting Checked raises RbtnOutputRange_CheckedChanged, which writes the same
                    // choice back into the settings. The radio state and IsOutputRangeAll
                    // therefore stay in step.
                    if (loggingReportUserSetting.IsOutputRangeAll)
                    {
                        this.rbtnAll.Checked = true;
                    }
                    else
                    {
                        this.rbtnABCursor.Checked = true;
                    }
                }
                else
                {
                    // Reached only when the saved choice was A–B and the cursor window was
                    // unusable. That happens when it lies outside the data, holds no samples, or
                    // reading the cursors threw. Only the whole-range option is then offered.
                    this.rbtnAll.Enabled = true;
                    this.rbtnABCursor.Enabled = false;
                    if (loggingReportUserSetting.IsOutputRangeAll)
                    {
                        this.rbtnAll.Checked = true;
                    }
                    else
                    {
                        // The setting is forced to true before checking rbtnAll. The GetRange call
                        // in UpdateReport then takes the whole recording instead of retrying a
                        // cursor window already found unusable.
                        loggingReportUserSetting.IsOutputRangeAll = true;
                        this.rbtnAll.Checked = true;
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception here stops the remaining setup. The form still opens with whatever
                // controls were filled before the failure.
                MessageBoxEx.Show(this, ex.Message, MessageBoxType.Error, MessageBoxButtons.OK);
            }
        }
        /// <summary>
        /// 窗体的Close事件
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FrmReport_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                // Copies every settings-tab value into the singleton before the viewer is torn
                // down. Save runs at the end of this block.
                LoggingReportUserSetting loggingReportUserSetting = LoggingReportUserSetting.GetInstance();
                // IsNullOrEmpty maps a null Text to string.Empty, so the stored title is never
                // null. The same rule is applied to subtitle, author and destination below.
                loggingReportUserSetting.Title = string.IsNullOrEmpty(this.tbxTitle.Text) ? string.Empty : this.tbxTitle.Text;
                loggingReportUserSetting.SubTitle = string.IsNullOrEmpty(this.tbxSubtitle.Text) ? string.Empty : this.tbxSubtitle.Text;
                loggingReportUserSetting.Author = string.IsNullOrEmpty(this.tbxAuthor.Text) ? string.Empty : this.tbxAuthor.Text;
                loggingReportUserSetting.Destination = string.IsNullOrEmpty(this.tbxDestination.Text) ? string.Empty : this.tbxDestination.Text;
                loggingReportUserSetting.IsPlotVisible = this.cbxGraph.Checked;
                loggingReportUserSetting.IsListVisible = this.cbxList.Checked;
                loggingReportUserSetting.IsStatisticsVisible = this.cbxStatistics.Checked;
                // Mirrors the final radio state. The CheckedChanged handler has normally already
                // written the same value, so this is the last word before Save.
                loggingReportUserSetting.IsOutputRangeAll = this.rbtnAll.Checked;
                // After the first pass rvReport is null. A later FormClosing in the same form
                // therefore skips this block rather than touching a disposed viewer.
                if (this.rvReport != null && this.rvReport.LocalReport != null && this.rvReport.LocalReport.DataSources != null)
                {
                    // The order is cancel, clear, dispose. CancelRendering waits at most 500
                    // milliseconds for a running render before the data sources are removed and
                    // the viewer is released.
                    this.rvReport.CancelRendering(500);
                    this.rvReport.LocalReport.DataSources.Clear();
                    this.rvReport.Dispose();
                    this.rvReport = null;
                }
                // Dropping these references releases the channel list and all report datasets.
                // Nothing after this point in the form's life reads them.
                this.mChannelMetaDatas = null;
                this.mDsContents = null;
                this.mDsCover = null;
                this.mDsGraph = null;
                this.mDsHeader = null;
                this.mDsImage = null;
                this.mDsInformation = null;
                this.mDsInstrument = null;
                this.mDsParameter = null;
                this.mDsResult = null;
                this.mDsStatistic = null;
                // Save comes last so that every property above, including IsOutputRangeAll, is
                // written first. If any earlier line throws, the catch shows the message and Save
                // is skipped for this close.
                loggingReportUserSetting.Save();
            }
            catch (Exception ex)
            {
                MessageBoxEx.Show(this, ex.Message, MessageBoxType.Error, MessageBoxButtons.OK);
            }
        }
        /// <summary>
        /// Handles rendering errors raised by rvReport. It is wired in the constructor, not by the
        /// designer.
        /// </summary>
        private void RvReport_ReportError(object sender, ReportErrorEventArgs e)
        {
            // Setting Handled marks the error as dealt with by this handler. The message is then
            // shown through MessageBoxEx, like the form's other errors. A null Exception produces
            // no box at all.
            e.Handled = true;
            Exception ex = e.Exception;
            if (ex != null)
            {
                MessageBoxEx.Show(this, ex.Message, MessageBoxType.Error, MessageBoxButtons.OK);
            }
        }
        #endregion
        #region TabControl 的 TabIndexChanged 
        /// <summary>
        /// TabControl 的 TabIndexChanged
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TbReport_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Runs on every tab change in either direction. Matching the page by its Name, not by
            // its index, means only entering tbPgReportView triggers a rebuild.
            int tbReportIndex = this.tbReport.SelectedIndex;
            if (this.tbReport.TabPages[tbReportIndex].Name == "tbPgReportView")
            {
                // Every visit to the view tab rebuilds all datasets, reloads the RDLC and rereads
                // each channel file. Edits on the settings tab are therefore always picked up on
                // the next visit.
                this.UpdateReport();
            }
        }
        #endregion
        #region 报表Logo 
        /// <summary>
        /// 报表Logo选择按钮
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnChangeLogo_Click(object sender, EventArgs e)
        {
            // The using block disposes the dialog whether the user picks a file or cancels.
            using (OpenFileDialog openFileDialog = new OpenFileDialog())
            {
                var loggingReportUserSetting = LoggingReportUserSetting.GetInstance();
                openFileDialog.Title = Properties.Resources.TS_TXT_TITLE_REPORT_SELECT_LOGO;
                // Opens in the folder of the last chosen logo, or on the desktop when no folder
                // has been saved yet.
                openFileDialog.InitialDirectory = string.IsNullOrEmpty(loggingReportUserSetting.LogoDir) ? Environment.GetFolderPath(Environment.SpecialFolder.Desktop) : loggingReportUserSetting.LogoDir;
                openFileDialog.Title = string.Empty;
                // Each filter entry pairs a resource display text with a pattern. The final entry
                // matches any file, so the decoding step below must cope with files that are not
                // images.
                openFileDialog.Filter = string.Format("{0}|*.jpg|{1}|*.png|{2}|*.bmp|{3}|*.gif|{4}|*.*",
                    Properties.Resources.TS_TXT_FILTER_TEXT_JPG,
                    Properties.Resources.TS_TXT_FILTER_TEXT_PNG,
                    Properties.Resources.TS_TXT_FILTER_TEXT_BMP,
                    Properties.Resources.TS_TXT_FILTER_TEXT_GIF,
                    Properties.Resources.TS_TXT_FILTER_TEXT_ALL);
                openFileDialog.FilterIndex = 0;
                openFileDialog.CheckFileExists = true;
                openFileDialog.CheckPathExists = true;
                openFileDialog.Multiselect = false;
                // Cancelling leaves mLogo, the displayed name and the settings exactly as they
                // were.
                if (openFileDialog.ShowDialog() != DialogResult.OK)
                {
                    return;
                }
                // The folder is remembered before decoding. The next dialog opens there even if
                // this particular file then fails to load.
                loggingReportUserSetting.LogoDir = Path.GetDirectoryName(openFileDialog.FileName);
                var filePath = openFileDialog.FileName;
                try
                {
                    // CreateImage returning null falls back to the default logo. The chosen file
                    // name is still shown and still recorded as LogoFile in that case.
                    this.mLogo = GennectOneUtility.CreateImage(filePath);
                    if (this.mLogo == null)
                    {
                        this.mLogo = Properties.Resources.DEFAULT_LOGO_640_120;
                    }
                    this.tbxLogoName.Text = Path.GetFileName(filePath);
                    // LogoFile changes only when decoding did not throw. After an exception the
                    // previous path stays in the settings, while this session shows the default
                    // logo and an empty name.
                    loggingReportUserSetting.LogoFile = filePath;
                }
                catch (Exception ex)
                {
                    // Any failure from CreateImage resets the session to the default logo with an
                    // empty name, and the cause is shown as a warning.
                    this.mLogo = Properties.Resources.DEFAULT_LOGO_640_120;
                    this.tbxLogoName.Text = string.Empty;
                    MessageBoxEx.Show(this, ex.Message, MessageBoxType.Warning, MessageBoxButtons.OK);
                }
            }
        }
        /// <summary>
        /// 清除报表Logo的按钮
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnClearLogo_Click(object sender, EventArgs e)
        {
            // Only the in-memory logo and the displayed name are reset. LogoFile in the settings
            // keeps its last value, so LoadLogoImage picks that file up again the next time the
            // form loads.
            this.mLogo = Properties.Resources.DEFAULT_LOGO_640_120;
            this.tbxLogoName.Text = string.Empty;
        }
        #endregion
        #region 解析结果输出范围 
        /// <summary>
        /// 解析结果输出范围的RaidoButton改变事件
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void RbtnOutputRange_CheckedChanged(object sender, EventArgs e)
        {
            // Both radio buttons share this handler. CheckedChanged fires for the button that
            // becomes unchecked as well as for the one that becomes checked.
            RadioButton rbtn = sender as RadioButton;
            if (rbtn == null)
            {
                return;
            }
            LoggingReportUserSetting loggingReportUserSetting = LoggingReportUserSetting.GetInstance();
            // The switch is on the control name: "rbtnAll" selects the whole range, and any other
            // sender, here rbtnABCursor, selects the cursor window. Each branch writes only when
            // its sender is checked, so the uncheck event from the other button changes nothing.
            switch (rbtn.Name)
            {
                case "rbtnAll":
                    if (rbtn.Checked)
                    {
                        // GetRange reads this setting directly. This write is therefore what
                        // decides the sample window of the next rebuild.
                        loggingReportUserSetting.IsOutputRangeAll = true;
                    }
                    break;
                default:
                    if (rbtn.Checked)
                    {
                        loggingReportUserSetting.IsOutputRangeAll = false;
                    }
                    break;
            }
        }
        #endregion

        #region 创建报表 
        /// <summary>
        /// 创建报表
        /// </summary>
        private void UpdateReport()
        {
            // All ten datasets are recreated on each rebuild. Rows from an earlier visit to the
            // view tab therefore never accumulate in the tables bound to the report.
            this.mDsCover = new dsCover();
            this.mDsParameter = new dsParameter();
            this.mDsHeader = new dsHeader();
            this.mDsContents = new dsContents();
            this.mDsInstrument = new dsInstrument();
            this.mDsInformation = new dsInformation();
            this.mDsStatistic = new dsStatistic();
            this.mDsResult = new dsResult();
            this.mDsGraph = new dsGraph();
            this.mDsImage = new dsImage();
            // With no channels, the fresh datasets stay empty and the viewer keeps showing
            // whatever it last rendered. Everything below indexes mChannelMetaDatas[0] and relies
            // on at least one entry.
            if (this.mChannelMetaDatas == null || this.mChannelMetaDatas.Count == 0)
            {
                return;
            }
            try
            {
                //********************** 读取RDLC **********************
                Stream rdlcStream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("BRILAVEL.GENNECT.One.TimeSeries.ReportSource.Logging.rdlc");
                // The embedded Logging.rdlc stream is passed through
                // RdlcReportHelper.TranslateReport, and the resulting stream is loaded as the
                // report definition. GetManifestResourceStream returns null when the resource name
                // does not match an embedded resource.
                rdlcStream = RdlcReportHelper.TranslateReport(rdlcStream);
                // The definition is loaded first because the data sources and SetParameters below
                // refer to dataset and parameter names declared inside it.
                this.rvReport.LocalReport.LoadReportDefinition(rdlcStream);
                //********************** 读取RDLC **********************
                //********************** 封面信息 **********************
                dsCover.dtCoverRow _cover = this.mDsCover.dtCover.NewdtCoverRow();
                // An empty title falls back to "Report". Subtitle, destination and author fall
                // back to empty strings instead.
                _cover.Title = string.IsNullOrEmpty(this.tbxTitle.Text) ? "Report" : this.tbxTitle.Text;
                _cover.Subtitle = string.IsNullOrEmpty(this.tbxSubtitle.Text) ? string.Empty : this.tbxSubtitle.Text;
                _cover.Destination = string.IsNullOrEmpty(this.tbxDestination.Text) ? string.Empty : this.tbxDestination.Text;
                _cover.Author = string.IsNullOrEmpty(this.tbxAuthor.Text) ? string.Empty : this.tbxAuthor.Text;
                // The cover table always holds exactly one row per rebuild.
                this.mDsCover.dtCover.AdddtCoverRow(_cover);
                //********************** 封面信息 **********************

                //********************** 参照表 ***********************
                var _paramter = this.mDsParameter.dtParameter.NewdtParameterRow();
                // The creation stamp is taken at rebuild time in "yyyy-MM-dd HH:mm:ss" form, so
                // each visit to the view tab shows a new time.
                _paramter.CreationDate = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
                // The logo chosen on the settings tab travels into the report as encoded bytes in
                // this single parameter row.
                _paramter.Logo = ImageToByteArray(this.mLogo);
                this.mDsParameter.dtParameter.AdddtParameterRow(_paramter);
                //********************** 参照表 ***********************

                //********************** 标准头部 **********************
                dsHeader.dtHeaderRow _header = this.mDsHeader.dtHeader.NewdtHeaderRow();
                // The header date and time come from channel 0's start ticks, read as a DateTime
                // tick count. The other channels' start times are not consulted for the header.
                _header.Date = new DateTime(this.mChannelMetaDatas[0]._Time._Start).ToString("yyyy-MM-dd");
                _header.Time = new DateTime(this.mChannelMetaDatas[0]._Time._Start).ToString("HH:mm:ss");
                _header.Title = this.mTitle;
                this.mDsHeader.dtHeader.AdddtHeaderRow(_header);
                //********************** 标准头部 **********************

                //********************** 目录数据 **********************
                dsContents.dtContentsRow _contents = this.mDsContents.dtContents.NewdtContentsRow();
                // The contents table gets one fixed entry with constant name and page values. It
                // does not depend on which sections are enabled.
                _contents.Name = "Logging";
                _contents.Page = "0";
                _contents.TotalPage = "5";
                _contents.index = "0";
                this.mDsContents.dtContents.AdddtContentsRow(_contents);
                //********************** 目录数据 **********************

                //********************** 基本信息 **********************
                dsInformation.dtInfromationRow _dtInfromationRow = this.mDsInformation.dtInfromation.NewdtInfromationRow();
                // The interval, stored in seconds, is shown as hh:mm:ss by GetIntervalStr. The
                // start and stop fields below likewise use only channel 0's time block.
                _dtInfromationRow.Interval = this.GetIntervalStr(this.mChannelMetaDatas[0]._Time._Interval._Interval);
                _dtInfromationRow.StartDate = new DateTime(this.mChannelMetaDatas[0]._Time._Start).ToString("yyyy-MM-dd");
                _dtInfromationRow.StartTime = new DateTime(this.mChannelMetaDatas[0]._Time._Start).ToString("HH:mm:ss");
                // Stop date and time come from channel 0's stop ticks, formatted the same way as
                // the start.
                _dtInfromationRow.StopDate = new DateTime(this.mChannelMetaDatas[0]._Time._Stop).ToString("yyyy-MM-dd");
                _dtInfromationRow.StopTime = new DateTime(this.mChannelMetaDatas[0]._Time._Stop).ToString("HH:mm:ss");
                this.mDsInformation.dtInfromation.AdddtInfromationRow(_dtInfromationRow);
                //********************** 基本信息 **********************

                //********************** 多媒体 **********************
                int mdeaCount = 0;
                // The list stays empty, so GetImages returns a count of 0 and all ten image slots
                // receive the default logo.
                List<Image> mediaList = new List<Image>();
                this.GetImages(mediaList, out mdeaCount);
                //********************** 多媒体 **********************

                //********************** 统计数据|测量结果|波形 **********************
                Dictionary<int, bool> channelExixst = new Dictionary<int, bool>();
                // UpdateCount raises countMax to the largest sample count among the listed
                // channels.
                long countMax = long.MinValue;
                // isSingleDate is overwritten by GetResultGraph's out parameter before it feeds
                // pLSingleDate.
                bool isSingleDate = false;
                // Any slot with no channel in the list keeps "FFFFFF" as its colour parameter.
                string colorCh1 = "FFFFFF";
                string colorCh2 = "FFFFFF";
                string colorCh3 = "FFFFFF";
                string colorCh4 = "FFFFFF";
                string colorCh5 = "FFFFFF";
                string colorCh6 = "FFFFFF";
                string colorCh7 = "FFFFFF";
                string colorCh8 = "FFFFFF";
                // The list position selects the statistics table, colour variable and CH label for
                // each channel. Positions 8 and above fall into default and add no rows, and
                // GetResultGraph still reads only the first eight channels.
                for (int i = 0; i < this.mChannelMetaDatas.Count; i++)
                {
                    ChannelMetaData _channelMetaData = this.mChannelMetaDatas[i];
                    switch (i)
                    {
                        // Slot 0 fills the CH1 statistics table, enters the channel in
                        // channelExixst, builds its colour string and adds an instrument row. The
                        // seven other cases repeat these steps for their own slots.
                        case 0:
                            this.GetStatistic_CH1(_channelMetaData, ref mDsStatistic);
                            // UpdateCount must run for slot 0 whenever the list is non-empty.
                            // GetResultGraph reads channelExist[0] through the indexer, which
                            // throws if the key is absent.
                            this.UpdateCount(i, _channelMetaData, ref channelExixst, ref countMax);
                            // The colour text is "#" followed by the default string forms of R, G
                            // and B joined with no separators.
                            colorCh1 = string.Format(@"#{0}{1}{2}", _channelMetaData._Color._R, _channelMetaData._Color._G, _channelMetaData._Color._B);
                            dsInstrument.dtInstrumentRow _dtInstrumentRow_0 = this.mDsInstrument.dtInstrument.NewdtInstrumentRow();
                            // The label is 1-based, so list index 0 becomes "CH1". The comment
                            // column is always left empty.
                            _dtInstrumentRow_0.CH = string.Format(@"CH{0}", i + 1);
                            _dtInstrumentRow_0.Comment = string.Empty;
                            _dtInstrumentRow_0.Name = _channelMetaData._Instrument._Name;
                            this.mDsInstrument.dtInstrument.AdddtInstrumentRow(_dtInstrumentRow_0);
                            break;
                        // Second slot: writes dtStatistics_CH2, sets colorCh2, and adds an
                        // instrument row labelled "CH2".
                        case 1:
                            this.GetStatistic_CH2(_channelMetaData, ref mDsStatistic);
                            this.UpdateCount(i, _channelMetaData, ref channelExixst, ref countMax);
                            colorCh2 = string.Format(@"#{0}{1}{2}", _channelMetaData._Color._R, _channelMetaData._Color._G, _channelMetaData._Color._B);
                            dsInstrument.dtInstrumentRow _dtInstrumentRow_1 = this.mDsInstrument.dtInstrument.NewdtInstrumentRow();
                            _dtInstrumentRow_1.CH = string.Format(@"CH{0}", i + 1);
                            _dtInstrumentRow_1.Comment = string.Empty;
                            _dtInstrumentRow_1.Name = _channelMetaData._Instrument._Name;
                            this.mDsInstrument.dtInstrument.AdddtInstrumentRow(_dtInstrumentRow_1);
                            break;
                        // Third slot: writes dtStatistics_CH3 and colorCh3, and adds a "CH3"
                        // instrument row.
                        case 2:
                            this.GetStatistic_CH3(_channelMetaData, ref mDsStatistic);
                            this.UpdateCount(i, _channelMetaData, ref channelExixst, ref countMax);
                            colorCh3 = string.Format(@"#{0}{1}{2}", _channelMetaData._Color._R, _channelMetaData._Color._G, _channelMetaData._Color._B);
                            dsInstrument.dtInstrumentRow _dtInstrumentRow_2 = this.mDsInstrument.dtInstrument.NewdtInstrumentRow();
                            _dtInstrumentRow_2.CH = string.Format(@"CH{0}", i + 1);
                            _dtInstrumentRow_2.Comment = string.Empty;
                            _dtInstrumentRow_2.Name = _channelMetaData._Instrument._Name;
                            this.mDsInstrument.dtInstrument.AdddtInstrumentRow(_dtInstrumentRow_2);
                            break;
                        // Fourth slot: writes dtStatistics_CH4 and colorCh4, and adds a "CH4"
                        // instrument row.
                        case 3:
                            this.GetStatistic_CH4(_channelMetaData, ref mDsStatistic);
                            this.UpdateCount(i, _channelMetaData, ref channelExixst, ref countMax);
                            colorCh4 = string.Format(@"#{0}{1}{2}", _channelMetaData._Color._R, _channelMetaData._Color._G, _channelMetaData._Color._B);
                            dsInstrument.dtInstrumentRow _dtInstrumentRow_3 = this.mDsInstrument.dtInstrument.NewdtInstrumentRow();
                            _dtInstrumentRow_3.CH = string.Format(@"CH{0}", i + 1);
                            _dtInstrumentRow_3.Comment = string.Empty;
                            _dtInstrumentRow_3.Name = _channelMetaData._Instrument._Name;
                            this.mDsInstrument.dtInstrument.AdddtInstrumentRow(_dtInstrumentRow_3);
                            break;
                        // Fifth slot: writes dtStatistics_CH5 and colorCh5, and adds a "CH5"
                        // instrument row.
                        case 4:
                            this.GetStatistic_CH5(_channelMetaData, ref mDsStatistic);
                            this.UpdateCount(i, _channelMetaData, ref channelExixst, ref countMax);
                            colorCh5 = string.Format(@"#{0}{1}{2}", _channelMetaData._Color._R, _channelMetaData._Color._G, _channelMetaData._Color._B);
                            dsInstrument.dtInstrumentRow _dtInstrumentRow_4 = this.mDsInstrument.dtInstrument.NewdtInstrumentRow();
                            _dtInstrumentRow_4.CH = string.Format(@"CH{0}", i + 1);
                            _dtInstrumentRow_4.Comment = string.Empty;
                            _dtInstrumentRow_4.Name = _channelMetaData._Instrument._Name;
                            this.mDsInstrument.dtInstrument.AdddtInstrumentRow(_dtInstrumentRow_4);
                            break;
                        // Sixth slot: writes dtStatistics_CH6 and colorCh6, and adds a "CH6"
                        // instrument row.
                        case 5:
                            this.GetStatistic_CH6(_channelMetaData, ref mDsStatistic);
                            this.UpdateCount(i, _channelMetaData, ref channelExixst, ref countMax);
                            colorCh6 = string.Format(@"#{0}{1}{2}", _channelMetaData._Color._R, _channelMetaData._Color._G, _channelMetaData._Color._B);
                            dsInstrument.dtInstrumentRow _dtInstrumentRow_5 = this.mDsInstrument.dtInstrument.NewdtInstrumentRow();
                            _dtInstrumentRow_5.CH = string.Format(@"CH{0}", i + 1);
                            _dtInstrumentRow_5.Comment = string.Empty;
                            _dtInstrumentRow_5.Name = _channelMetaData._Instrument._Name;
                            this.mDsInstrument.dtInstrument.AdddtInstrumentRow(_dtInstrumentRow_5);
                            break;
                        // Seventh slot: writes dtStatistics_CH7 and colorCh7, and adds a "CH7"
                        // instrument row.
                        case 6:
                            this.GetStatistic_CH7(_channelMetaData, ref mDsStatistic);
                            this.UpdateCount(i, _channelMetaData, ref channelExixst, ref countMax);
                            colorCh7 = string.Format(@"#{0}{1}{2}", _channelMetaData._Color._R, _channelMetaData._Color._G, _channelMetaData._Color._B);
                            dsInstrument.dtInstrumentRow _dtInstrumentRow_6 = this.mDsInstrument.dtInstrument.NewdtInstrumentRow();
                            _dtInstrumentRow_6.CH = string.Format(@"CH{0}", i + 1);
                            _dtInstrumentRow_6.Comment = string.Empty;
                            _dtInstrumentRow_6.Name = _channelMetaData._Instrument._Name;
                            this.mDsInstrument.dtInstrument.AdddtInstrumentRow(_dtInstrumentRow_6);
                            break;
                        // Eighth and last handled slot: writes dtStatistics_CH8 and colorCh8, and
                        // adds a "CH8" instrument row.
                        case 7:
                            this.GetStatistic_CH8(_channelMetaData, ref mDsStatistic);
                            this.UpdateCount(i, _channelMetaData, ref channelExixst, ref countMax);
                            colorCh8 = string.Format(@"#{0}{1}{2}", _channelMetaData._Color._R, _channelMetaData._Color._G, _channelMetaData._Color._B);
                            dsInstrument.dtInstrumentRow _dtInstrumentRow_7 = this.mDsInstrument.dtInstrument.NewdtInstrumentRow();
                            _dtInstrumentRow_7.CH = string.Format(@"CH{0}", i + 1);
                            _dtInstrumentRow_7.Comment = string.Empty;
                            _dtInstrumentRow_7.Name = _channelMetaData._Instrument._Name;
                            this.mDsInstrument.dtInstrument.AdddtInstrumentRow(_dtInstrumentRow_7);
                            break;
                        default:
                            break;
                    }
                }
                long startIndex = 0;
                long dataCount = 0;
                // The boolean result is not checked here. The two values carry the whole range, or
                // the cursor window chosen by the saved IsOutputRangeAll. When GetRange leaves
                // early, they keep the 0 and channel-0 count it assigns first.
                this.GetRange(out startIndex, out dataCount);
                // Fills dsResult and dsGraph with one row per sample in the window. It also
                // reports whether every row shares one timestamp at second resolution.
                this.GetResultGraph(this.mChannelMetaDatas, startIndex, dataCount, channelExixst, out isSingleDate);
                //********************** 统计数据|测量结果|波形 **********************

                //********************** 创建数据源 **********************
                ReportDataSource rds_dsCover = new ReportDataSource("dsCover", this.mDsCover.dtCover);
                // The first argument of each ReportDataSource is the dataset name declared inside
                // the RDLC, and binding is by that name alone. The typed table behind it may carry
                // a different name, as with the information table below.
                ReportDataSource rds_dsParameter = new ReportDataSource("dsParameter", this.mDsParameter.dtParameter);
                ReportDataSource rds_dsContents = new ReportDataSource("dsContents", this.mDsContents.dtContents);
                ReportDataSource rds_dsHeader = new ReportDataSource("dsHeader", this.mDsHeader.dtHeader);
                ReportDataSource rds_dsInstrument = new ReportDataSource("dsInstrument", this.mDsInstrument.dtInstrument);
                // The source is named "dsInformation", which is what the report binds to. The
                // typed table behind it is dtInfromation.
                ReportDataSource rds_dsInfromation = new ReportDataSource("dsInformation", this.mDsInformation.dtInfromation);
                // Each of the eight statistics tables gets its own source. A slot with no channel
                // in the list is still bound, with an empty table.
                ReportDataSource rds_dsStatistic_ch1 = new ReportDataSource("dsStatistic_CH1", this.mDsStatistic.dtStatistics_CH1);
                ReportDataSource rds_dsStatistic_ch2 = new ReportDataSource("dsStatistic_CH2", this.mDsStatistic.dtStatistics_CH2);
                ReportDataSource rds_dsStatistic_ch3 = new ReportDataSource("dsStatistic_CH3", this.mDsStatistic.dtStatistics_CH3);
                ReportDataSource rds_dsStatistic_ch4 = new ReportDataSource("dsStatistic_CH4", this.mDsStatistic.dtStatistics_CH4);
                ReportDataSource rds_dsStatistic_ch5 = new ReportDataSource("dsStatistic_CH5", this.mDsStatistic.dtStatistics_CH5);
                ReportDataSource rds_dsStatistic_ch6 = new ReportDataSource("dsStatistic_CH6", this.mDsStatistic.dtStatistics_CH6);
                ReportDataSource rds_dsStatistic_ch7 = new ReportDataSource("dsStatistic_CH7", this.mDsStatistic.dtStatistics_CH7);
                ReportDataSource rds_dsStatistic_ch8 = new ReportDataSource("dsStatistic_CH8", this.mDsStatistic.dtStatistics_CH8);
                // One source for the tabular list and one for the graph. Both are filled row for
                // row by GetResultGraph.
                ReportDataSource rds_dsResult = new ReportDataSource("dsResult", this.mDsResult.dtResult);
                ReportDataSource rds_dsGraph = new ReportDataSource("dsGraph", this.mDsGraph.dtGraph);
                // Ten image sources, A to J. Each table holds exactly one row after GetImages has
                // run.
                ReportDataSource rds_dsA = new ReportDataSource("dsImageA", this.mDsImage.dtImageA);
                ReportDataSource rds_dsB = new ReportDataSource("dsImageB", this.mDsImage.dtImageB);
                ReportDataSource rds_dsC = new ReportDataSource("dsImageC", this.mDsImage.dtImageC);
                ReportDataSource rds_dsD = new ReportDataSource("dsImageD", this.mDsImage.dtImageD);
                ReportDataSource rds_dsE = new ReportDataSource("dsImageE", this.mDsImage.dtImageE);
                ReportDataSource rds_dsF = new ReportDataSource("dsImageF", this.mDsImage.dtImageF);
                ReportDataSource rds_dsG = new ReportDataSource("dsImageG", this.mDsImage.dtImageG);
                ReportDataSource rds_dsH = new ReportDataSource("dsImageH", this.mDsImage.dtImageH);
                ReportDataSource rds_dsI = new ReportDataSource("dsImageI", this.mDsImage.dtImageI);
                ReportDataSource rds_dsJ = new ReportDataSource("dsImageJ", this.mDsImage.dtImageJ);
                //********************** 创建数据源 **********************

                //********************** 创建参数 **********************
                bool isStats = false;
                // The checkbox states are read at rebuild time. Toggling a section therefore takes
                // effect on the next visit to the view tab.
                isStats = this.cbxStatistics.Checked;
                bool isList = false;
                isList = this.cbxList.Checked;
                bool isGraph = false;
                isGraph = this.cbxGraph.Checked;
                int statsItemNum = 0;
                int resultItemNum = 0;
                int graphItemNum = 0;
                // GetNum numbers the enabled sections from 3 upward in the order statistics, list,
                // graph. A disabled section gets 0.
                this.GetNum(isStats, isList, isGraph, out statsItemNum, out resultItemNum, out graphItemNum);
                // The image count parameter is fixed at "0", in line with the empty media list
                // above.
                ReportParameter _pImageCount = new ReportParameter("pImageCount", "0", false);
                ReportParameter _pLColor_CH1 = new ReportParameter("pLColorCH1", colorCh1, false);
                ReportParameter _pLColor_CH2 = new ReportParameter("pLColorCH2", colorCh2, false);
                ReportParameter _pLColor_CH3 = new ReportParameter("pLColorCH3", colorCh3, false);
                ReportParameter _pLColor_CH4 = new ReportParameter("pLColorCH4", colorCh4, false);
                ReportParameter _pLColor_CH5 = new ReportParameter("pLColorCH5", colorCh5, false);
                ReportParameter _pLColor_CH6 = new ReportParameter("pLColorCH6", colorCh6, false);
                ReportParameter _pLColor_CH7 = new ReportParameter("pLColorCH7", colorCh7, false);
                ReportParameter _pLColor_CH8 = new ReportParameter("pLColorCH8", colorCh8, false);
                // The test is only whether the key exists. Every listed channel in slots 0 to 7
                // gives "True", even one that UpdateCount entered as false for having no samples.
                // Slots with no channel give "False", the bool.ToString text.
                ReportParameter _pLShowCH1 = new ReportParameter("pLShowCH1", channelExixst.ContainsKey(0) ? true.ToString() : false.ToString(), false);
                ReportParameter _pLShowCH2 = new ReportParameter("pLShowCH2", channelExixst.ContainsKey(1) ? true.ToString() : false.ToString(), false);
                ReportParameter _pLShowCH3 = new ReportParameter("pLShowCH3", channelExixst.ContainsKey(2) ? true.ToString() : false.ToString(), false);
                ReportParameter _pLShowCH4 = new ReportParameter("pLShowCH4", channelExixst.ContainsKey(3) ? true.ToString() : false.ToString(), false);
                ReportParameter _pLShowCH5 = new ReportParameter("pLShowCH5", channelExixst.ContainsKey(4) ? true.ToString() : false.ToString(), false);
                ReportParameter _pLShowCH6 = new ReportParameter("pLShowCH6", channelExixst.ContainsKey(5) ? true.ToString() : false.ToString(), false);
                ReportParameter _pLShowCH7 = new ReportParameter("pLShowCH7", channelExixst.ContainsKey(6) ? true.ToString() : false.ToString(), false);
                ReportParameter _pLShowCH8 = new ReportParameter("pLShowCH8", channelExixst.ContainsKey(7) ? true.ToString() : false.ToString(), false);
                // This is the full list count, which can exceed the eight slots that actually
                // receive data.
                ReportParameter _pChCount = new ReportParameter("pChCount", this.mChannelMetaDatas.Count.ToString(), false);
                ReportParameter _pStatisticVisible = new ReportParameter("pStatisticVisible", isStats ? true.ToString() : false.ToString(), false);
                ReportParameter _pResultVisible = new ReportParameter("pLResultVisible", isList ? true.ToString() : false.ToString(), false);
                ReportParameter _pGraphVisible = new ReportParameter("pLGraphVisible", isGraph ? true.ToString() : false.ToString(), false);
                ReportParameter _pStatisticNum = new ReportParameter("pLStatisticNum", statsItemNum.ToString(), false);
                ReportParameter _pResultNum = new ReportParameter("pLResultNum", resultItemNum.ToString(), false);
                ReportParameter _pGraphNum = new ReportParameter("pLGraphNum", graphItemNum.ToString(), false);
                // This is the only parameter built without the explicit visibility argument.
                ReportParameter _pLSingleDate = new ReportParameter("pLSingleDate", isSingleDate ? true.ToString() : false.ToString());
                // The font family is chosen from the current thread's UI culture by CommonUtility.
                ReportParameter _pFontFamily = new ReportParameter("pFontFamily", CommonUtility.GetDefaultFontFamily(Thread.CurrentThread.CurrentUICulture), false);
                // All twenty-six parameters are collected here and passed in a single
                // SetParameters call after the data sources are bound.
                List<ReportParameter> paraList = new List<ReportParameter>();
                paraList.Add(_pImageCount);
                paraList.Add(_pLColor_CH1);
                paraList.Add(_pLColor_CH2);
                paraList.Add(_pLColor_CH3);
                paraList.Add(_pLColor_CH4);
                paraList.Add(_pLColor_CH5);
                paraList.Add(_pLColor_CH6);
                paraList.Add(_pLColor_CH7);
                paraList.Add(_pLColor_CH8);
                paraList.Add(_pChCount);
                paraList.Add(_pStatisticVisible);
                paraList.Add(_pResultVisible);
                paraList.Add(_pGraphVisible);
                paraList.Add(_pStatisticNum);
                paraList.Add(_pResultNum);
                paraList.Add(_pGraphNum);
                paraList.Add(_pLShowCH1);
                paraList.Add(_pLShowCH2);
                paraList.Add(_pLShowCH3);
                paraList.Add(_pLShowCH4);
                paraList.Add(_pLShowCH5);
                paraList.Add(_pLShowCH6);
                paraList.Add(_pLShowCH7);
                paraList.Add(_pLShowCH8);
                paraList.Add(_pLSingleDate);
                paraList.Add(_pFontFamily);
                //********************** 创建参数 **********************

                this.rvReport.LocalReport.DataSources.Clear();
                //********************** 给报表设置数据源 **********************
                this.rvReport.LocalReport.DataSources.Add(rds_dsCover);
                // The collection was cleared just above. Each rebuild therefore binds exactly
                // these twenty-six sources and never adds a second copy of a name.
                this.rvReport.LocalReport.DataSources.Add(rds_dsParameter);
                this.rvReport.LocalReport.DataSources.Add(rds_dsContents);
                this.rvReport.LocalReport.DataSources.Add(rds_dsHeader);
                this.rvReport.LocalReport.DataSources.Add(rds_dsInstrument);
                this.rvReport.LocalReport.DataSources.Add(rds_dsInfromation);
                this.rvReport.LocalReport.DataSources.Add(rds_dsStatistic_ch1);
                this.rvReport.LocalReport.DataSources.Add(rds_dsStatistic_ch2);
                this.rvReport.LocalReport.DataSources.Add(rds_dsStatistic_ch3);
                this.rvReport.LocalReport.DataSources.Add(rds_dsStatistic_ch4);
                this.rvReport.LocalReport.DataSources.Add(rds_dsStatistic_ch5);
                this.rvReport.LocalReport.DataSources.Add(rds_dsStatistic_ch6);
                this.rvReport.LocalReport.DataSources.Add(rds_dsStatistic_ch7);
                this.rvReport.LocalReport.DataSources.Add(rds_dsStatistic_ch8);
                this.rvReport.LocalReport.DataSources.Add(rds_dsResult);
                this.rvReport.LocalReport.DataSources.Add(rds_dsGraph);
                this.rvReport.LocalReport.DataSources.Add(rds_dsA);
                this.rvReport.LocalReport.DataSources.Add(rds_dsB);
                this.rvReport.LocalReport.DataSources.Add(rds_dsC);
                this.rvReport.LocalReport.DataSources.Add(rds_dsD);
                this.rvReport.LocalReport.DataSources.Add(rds_dsE);
                this.rvReport.LocalReport.DataSources.Add(rds_dsF);
                this.rvReport.LocalReport.DataSources.Add(rds_dsG);
                this.rvReport.LocalReport.DataSources.Add(rds_dsH);
                this.rvReport.LocalReport.DataSources.Add(rds_dsI);
                this.rvReport.LocalReport.DataSources.Add(rds_dsJ);
                //********************** 给报表设置数据源 **********************

                //********************** 给报表设置参数 **********************
                this.rvReport.LocalReport.SetParameters(paraList);
                //********************** 给报表设置参数 **********************

                this.rvReport.RefreshReport();
            }
            catch (Exception ex)
            {
                // Catches failures from loading the definition, opening channel files and setting
                // parameters. The message is shown and RefreshReport is skipped, so the viewer
                // keeps its previous rendering.
                MessageBoxEx.Show(this, ex.Message, MessageBoxType.Error, MessageBoxButtons.OK);
            }
        }

        /// <summary>
        /// Computes the sample window as a start index and a count in channel 0's sampling grid. It
        /// returns false when the cursor window misses the data, yields no samples, or reading it
        /// throws. The outs first hold 0 and channel 0's sample count.
        /// </summary>
        private bool GetRange(out long startIndex, out long dataCount)
        {
            var channelMetaDatas = this.mChannelMetaDatas;
            // Cursor positions are read for the current wave number of the shared model, in that
            // wave's X-axis mode.
            var waveViewerModel = WaveViewerModel.GetInstance();
            var waveNo = waveViewerModel.CurrentWaveNo;
            var axisMode = waveViewerModel.GetAbsoluteX(waveNo);
            // There are 10,000,000 DateTime ticks of 100 ns in one second. This constant converts
            // between seconds and ticks throughout the method.
            const double BASE_TICKS = 10000000D;
            long _startIndex = 0;
            startIndex = _startIndex;
            // Channel 0's sample count defines the whole range used for every channel.
            long _dataCount = channelMetaDatas[0]._Data._Count;
            dataCount = _dataCount;
            // When the saved choice is the whole range, the cursors are never read and true is
            // returned with the default window.
            if (!LoggingReportUserSetting.GetInstance().IsOutputRangeAll)
            {
                try
                {
                    // GetCursorValue returns positions in the axis units of axisMode: OLE
                    // Automation dates in Real mode, seconds otherwise.
                    var dMin = waveViewerModel.GetCursorValue(waveNo, CursorMode.CurA, axisMode, string.Empty);
                    var dMax = waveViewerModel.GetCursorValue(waveNo, CursorMode.CurB, axisMode, string.Empty);
                    // The cursors may be placed in either order. Swapping makes dMin the left edge
                    // and dMax the right edge.
                    if (dMin > dMax)
                    {
                        Template.Swap(ref dMin, ref dMax);
                    }
                    // The interval in seconds is turned into whole ticks with rounding. For
                    // example, 0.5 s becomes 5,000,000 ticks.
                    var interval_ticks = (long)Math.Round(channelMetaDatas[0]._Time._Interval._Interval * BASE_TICKS);
                    var data_ticks_start = channelMetaDatas[0]._Time._Start;
                    var data_ticks_stop = channelMetaDatas[0]._Time._Stop;
                    // In Start_0 mode the axis counts from the first sample, so the data bounds
                    // become 0 and the recording length in ticks.
                    if (axisMode == AxisMode.Start_0)
                    {
                        var ticksDuringAB = data_ticks_stop - data_ticks_start;
                        data_ticks_start = 0;
                        data_ticks_stop = ticksDuringAB;
                    }
                    double data_oaDate_start = 0;
                    double data_oaDate_stop = 0;
                    // In Real mode the bounds are converted to OLE Automation dates to match the
                    // cursor values. In the other modes they are seconds, computed as ticks
                    // divided by BASE_TICKS.
                    if (axisMode == AxisMode.Real)
                    {
                        data_oaDate_start = DateTime.FromBinary(data_ticks_start).ToOADate();
                        data_oaDate_stop = DateTime.FromBinary(data_ticks_stop).ToOADate();
                    }
                    else
                    {
                        data_oaDate_start = data_ticks_start / BASE_TICKS;
                        data_oaDate_stop = data_ticks_stop / BASE_TICKS;
                    }
                    // A window lying entirely after or entirely before the data gives false. A
                    // partial overlap is clipped by the Max and Min calls below.
                    if (data_oaDate_start > dMax)
                    {
                        return false;
                    }
                    if (data_oaDate_stop < dMin)
                    {
                        return false;
                    }
                    // Clipping keeps only the overlap of cursor window and data. With data from 0
                    // to 20 s and cursors at −3 and 12, the window becomes 0 to 12.
                    data_oaDate_start = Math.Max(data_oaDate_start, dMin);
                    data_oaDate_stop = Math.Min(data_oaDate_stop, dMax);
                    if (axisMode == AxisMode.Real)
                    {
                        // Real mode goes back to ticks with FromOADate and offsets from the data
                        // start. Integer division by the interval truncates toward the earlier
                        // sample, and the +1 counts both end samples.
                        startIndex = (DateTime.FromOADate(data_oaDate_start).Ticks - data_ticks_start) / interval_ticks;
                        dataCount = ((DateTime.FromOADate(data_oaDate_stop).Ticks - data_ticks_start) / interval_ticks) - startIndex + 1;
                    }
                    else
                    {
                        // Worked example in Start_0 mode with a 1 s interval (10,000,000 ticks),
                        // data from 0 to 20 s and cursors at 5 and 12. startIndex = 50,000,000 /
                        // 10,000,000 = 5. dataCount = 120,000,000 / 10,000,000 − 5 + 1 = 8, which
                        // covers samples 5 to 12.
                        startIndex = ((long)Math.Round(data_oaDate_start * BASE_TICKS) - data_ticks_start) / interval_ticks;
                        dataCount = ((long)Math.Round(data_oaDate_stop * BASE_TICKS) - data_ticks_start) / interval_ticks - startIndex + 1;
                    }
                    // Rejects an empty window or one that starts before the first sample.
                    if (dataCount < 1 || startIndex < _startIndex)
                    {
                        return false;
                    }
                }
                catch (Exception)
                {
                    // Any exception from the cursor lookup or the date conversions is treated as
                    // an unusable window, never as a crash.
                    return false;
                }
            }
            return true;
        }
        /// <summary>
        /// Formats a number of seconds from TimeSpan components, each padded to two digits.
        /// Fractions and whole days are dropped: 3661 gives "01:01:01", 0.5 gives "00:00:00", and
        /// 90000, which is one day and one hour, gives "01:00:00".
        /// </summary>
        private string GetIntervalStr(double interval)
        {
            TimeSpan intervalSpan = TimeSpan.FromSeconds(interval);
            string sTimeSpan = string.Format("{0}:{1}:{2}",
                intervalSpan.Hours.ToString("00"),
                intervalSpan.Minutes.ToString("00"),
                intervalSpan.Seconds.ToString("00"));
            return sTimeSpan;
        }
        /// <summary>
        /// Returns the calendar date of sample number index: the start ticks plus interval × index
        /// seconds. For example, index 120 at a 30 s interval lands 3600 s after the start.
        /// </summary>
        private string GetDateStr(long startTick, long index, double interval)
        {
            DateTime dtStartTime = new DateTime(startTick);
            TimeSpan intervalSpan = TimeSpan.FromSeconds(interval * index);
            return (dtStartTime + intervalSpan).ToString("yyyy-MM-dd");
        }
        /// <summary>
        /// Uses the same sum as GetDateStr but returns the time of day in 24-hour form. Sub-second
        /// parts are not shown.
        /// </summary>
        private string GetTimeStr(long startTick, long index, double interval)
        {
            DateTime dtStartTime = new DateTime(startTick);
            TimeSpan intervalSpan = TimeSpan.FromSeconds(interval * index);
            return (dtStartTime + intervalSpan).ToString("HH:mm:ss");
        }
        /// <summary>
        /// 计算统计、测量结果、波形的章节编号
        /// </summary>
        private void GetNum(bool bStats, bool bResult, bool bGraph, out int nStats, out int nResult, out int nGraph)
        {
            // Numbering starts at 3 and goes up by one for each enabled section after the first.
            int itemNum = 3;
            nStats = 0;
            nResult = 0;
            nGraph = 0;
            // With all three sections enabled the result is 3, 4, 5. With statistics and graph
            // only it is 3, 0, 4.
            if (bStats)
            {
                nStats = itemNum;
                if (bResult)
                {
                    itemNum++;
                    nResult = itemNum;
                    if (bGraph)
                    {
                        itemNum++;
                        nGraph = itemNum;
                    }
                }
                else if (bGraph)
                {
                    itemNum++;
                    nGraph = itemNum;
                }
            }
            else if (bResult)
            {
                // Without statistics the list takes number 3. With list and graph the result is 0,
                // 3, 4.
                nResult = itemNum;
                if (bGraph)
                {
                    itemNum++;
                    nGraph = itemNum;
                }
            }
            else if (bGraph)
            {
                // When only the graph is enabled it receives 3 and the other two stay 0.
                nGraph = itemNum;
            }
        }
        /// <summary>
        /// 读取报表Logo
        /// </summary>
        /// <param name="logoFile"></param>
        private void LoadLogoImage(string logoFile)
        {
            try
            {
                // File.Exists returns false for a null or empty path as well as for a missing
                // file. A settings value with no logo therefore goes straight to the default.
                if (!File.Exists(logoFile))
                {
                    this.mLogo = Properties.Resources.DEFAULT_LOGO_640_120;
                    this.tbxLogoName.Text = string.Empty;
                    return;
                }
                // A null result from CreateImage also falls back to the default logo, yet the file
                // name is still displayed.
                this.mLogo = GennectOneUtility.CreateImage(logoFile);
                if (this.mLogo == null)
                {
                    this.mLogo = Properties.Resources.DEFAULT_LOGO_640_120;
                }
                this.tbxLogoName.Text = Path.GetFileName(logoFile);
            }
            catch
            {
                // Any exception while loading is absorbed without a message, leaving the default
                // logo and an empty name.
                this.mLogo = Properties.Resources.DEFAULT_LOGO_640_120;
                this.tbxLogoName.Text = string.Empty;
            }
        }
        #region 统计数据 CH1～CH8 

        /// <summary>
        /// Builds the single CH1 statistics row from the channel's precomputed average, minimum and
        /// maximum and the sample indices of the extremes. The row is added straight to the
        /// mDsStatistic field.
        /// </summary>
        private void GetStatistic_CH1(ChannelMetaData channnel, ref dsStatistic ds_statistic)
        {
            // The format item is "{0:E4" followed by the channel's unit prefix and "}".
            // TimeSeriesFormatter.Default receives that whole specifier when the value is
            // formatted.
            var format = "{0:" + string.Format("{0}{1}{2}", "E", 4, channnel._Value._UnitPrefix) + "}";
            bool isAvgNone = false;
            bool isMinNone = false;
            bool isMaxNone = false;
            // Each statistic gets its own flag. A channel can therefore show a valid average while
            // its maximum and minimum read "NONE".
            this.IsStatisticNone(channnel._Value._Statistic._Avg, out isAvgNone,
                channnel._Value._Statistic._Min, out isMinNone,
                channnel._Value._Statistic._Max, out isMaxNone);
            var valueAvg = isAvgNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Avg, format);
            var unitAvg = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            // The time of the maximum is derived from its sample index. For example, _MaxIndex 10
            // at a 0.1 s interval lies one second after the channel start.
            var dateMax = isMaxNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var timeMax = isMaxNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var valueMax = isMaxNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Max, format);
            var unitMax = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMin = isMinNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var timeMin = isMinNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var valueMin = isMinNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Min, format);
            var unitMin = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);

            // One call adds one row, so the CH1 table holds a single row per rebuild. Unit columns
            // are filled even when the value reads "NONE".
            dsStatistic.dtStatistics_CH1Row _dtStatistics_CH1Row = this.mDsStatistic.dtStatistics_CH1.NewdtStatistics_CH1Row();
            _dtStatistics_CH1Row.AVG_Value = valueAvg;
            _dtStatistics_CH1Row.AVG_Unit = unitAvg;
            _dtStatistics_CH1Row.MAX_Date = dateMax;
            _dtStatistics_CH1Row.MAX_Time = timeMax;
            _dtStatistics_CH1Row.MAX_Value = valueMax;
            _dtStatistics_CH1Row.MAX_Unit = unitMax;
            _dtStatistics_CH1Row.MIN_Date = dateMin;
            _dtStatistics_CH1Row.MIN_Time = timeMin;
            _dtStatistics_CH1Row.MIN_Value = valueMin;
            _dtStatistics_CH1Row.MIN_Unit = unitMin;
            this.mDsStatistic.dtStatistics_CH1.AdddtStatistics_CH1Row(_dtStatistics_CH1Row);
        }
        /// <summary>
        /// Same steps as GetStatistic_CH1 for list index 1. The row goes into dtStatistics_CH2,
        /// which is bound to the dsStatistic_CH2 source.
        /// </summary>
        private void GetStatistic_CH2(ChannelMetaData channnel, ref dsStatistic ds_statistic)
        {
            var format = "{0:" + string.Format("{0}{1}{2}", "E", 4, channnel._Value._UnitPrefix) + "}";
            bool isAvgNone = false;
            bool isMinNone = false;
            bool isMaxNone = false;
            this.IsStatisticNone(channnel._Value._Statistic._Avg, out isAvgNone,
                channnel._Value._Statistic._Min, out isMinNone,
                channnel._Value._Statistic._Max, out isMaxNone);
            var valueAvg = isAvgNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Avg, format);
            var unitAvg = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMax = isMaxNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var timeMax = isMaxNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var valueMax = isMaxNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Max, format);
            var unitMax = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMin = isMinNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var timeMin = isMinNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var valueMin = isMinNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Min, format);
            var unitMin = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);

            dsStatistic.dtStatistics_CH2Row _dtStatistics_CH2Row = this.mDsStatistic.dtStatistics_CH2.NewdtStatistics_CH2Row();
            _dtStatistics_CH2Row.AVG_Value = valueAvg;
            _dtStatistics_CH2Row.AVG_Unit = unitAvg;
            _dtStatistics_CH2Row.MAX_Date = dateMax;
            _dtStatistics_CH2Row.MAX_Time = timeMax;
            _dtStatistics_CH2Row.MAX_Value = valueMax;
            _dtStatistics_CH2Row.MAX_Unit = unitMax;
            _dtStatistics_CH2Row.MIN_Date = dateMin;
            _dtStatistics_CH2Row.MIN_Time = timeMin;
            _dtStatistics_CH2Row.MIN_Value = valueMin;
            _dtStatistics_CH2Row.MIN_Unit = unitMin;
            this.mDsStatistic.dtStatistics_CH2.AdddtStatistics_CH2Row(_dtStatistics_CH2Row);
        }
        /// <summary>
        /// Same steps as GetStatistic_CH1 for list index 2. The row goes into dtStatistics_CH3,
        /// which is bound to dsStatistic_CH3.
        /// </summary>
        private void GetStatistic_CH3(ChannelMetaData channnel, ref dsStatistic ds_statistic)
        {
            var format = "{0:" + string.Format("{0}{1}{2}", "E", 4, channnel._Value._UnitPrefix) + "}";
            bool isAvgNone = false;
            bool isMinNone = false;
            bool isMaxNone = false;
            this.IsStatisticNone(channnel._Value._Statistic._Avg, out isAvgNone,
                channnel._Value._Statistic._Min, out isMinNone,
                channnel._Value._Statistic._Max, out isMaxNone);
            var valueAvg = isAvgNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Avg, format);
            var unitAvg = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMax = isMaxNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var timeMax = isMaxNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var valueMax = isMaxNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Max, format);
            var unitMax = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMin = isMinNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var timeMin = isMinNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var valueMin = isMinNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Min, format);
            var unitMin = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);

            dsStatistic.dtStatistics_CH3Row _dtStatistics_CH3Row = this.mDsStatistic.dtStatistics_CH3.NewdtStatistics_CH3Row();
            _dtStatistics_CH3Row.AVG_Value = valueAvg;
            _dtStatistics_CH3Row.AVG_Unit = unitAvg;
            _dtStatistics_CH3Row.MAX_Date = dateMax;
            _dtStatistics_CH3Row.MAX_Time = timeMax;
            _dtStatistics_CH3Row.MAX_Value = valueMax;
            _dtStatistics_CH3Row.MAX_Unit = unitMax;
            _dtStatistics_CH3Row.MIN_Date = dateMin;
            _dtStatistics_CH3Row.MIN_Time = timeMin;
            _dtStatistics_CH3Row.MIN_Value = valueMin;
            _dtStatistics_CH3Row.MIN_Unit = unitMin;
            this.mDsStatistic.dtStatistics_CH3.AdddtStatistics_CH3Row(_dtStatistics_CH3Row);
        }
        /// <summary>
        /// Same steps as GetStatistic_CH1 for list index 3. The row goes into dtStatistics_CH4,
        /// which is bound to dsStatistic_CH4.
        /// </summary>
        private void GetStatistic_CH4(ChannelMetaData channnel, ref dsStatistic ds_statistic)
        {
            var format = "{0:" + string.Format("{0}{1}{2}", "E", 4, channnel._Value._UnitPrefix) + "}";
            bool isAvgNone = false;
            bool isMinNone = false;
            bool isMaxNone = false;
            this.IsStatisticNone(channnel._Value._Statistic._Avg, out isAvgNone,
                channnel._Value._Statistic._Min, out isMinNone,
                channnel._Value._Statistic._Max, out isMaxNone);
            var valueAvg = isAvgNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Avg, format);
            var unitAvg = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMax = isMaxNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var timeMax = isMaxNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var valueMax = isMaxNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Max, format);
            var unitMax = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMin = isMinNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var timeMin = isMinNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var valueMin = isMinNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Min, format);
            var unitMin = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);

            dsStatistic.dtStatistics_CH4Row _dtStatistics_CH4Row = this.mDsStatistic.dtStatistics_CH4.NewdtStatistics_CH4Row();
            _dtStatistics_CH4Row.AVG_Value = valueAvg;
            _dtStatistics_CH4Row.AVG_Unit = unitAvg;
            _dtStatistics_CH4Row.MAX_Date = dateMax;
            _dtStatistics_CH4Row.MAX_Time = timeMax;
            _dtStatistics_CH4Row.MAX_Value = valueMax;
            _dtStatistics_CH4Row.MAX_Unit = unitMax;
            _dtStatistics_CH4Row.MIN_Date = dateMin;
            _dtStatistics_CH4Row.MIN_Time = timeMin;
            _dtStatistics_CH4Row.MIN_Value = valueMin;
            _dtStatistics_CH4Row.MIN_Unit = unitMin;
            this.mDsStatistic.dtStatistics_CH4.AdddtStatistics_CH4Row(_dtStatistics_CH4Row);
        }
        /// <summary>
        /// Same steps as GetStatistic_CH1 for list index 4. The row goes into dtStatistics_CH5,
        /// which is bound to dsStatistic_CH5.
        /// </summary>
        private void GetStatistic_CH5(ChannelMetaData channnel, ref dsStatistic ds_statistic)
        {
            var format = "{0:" + string.Format("{0}{1}{2}", "E", 4, channnel._Value._UnitPrefix) + "}";
            bool isAvgNone = false;
            bool isMinNone = false;
            bool isMaxNone = false;
            this.IsStatisticNone(channnel._Value._Statistic._Avg, out isAvgNone,
                channnel._Value._Statistic._Min, out isMinNone,
                channnel._Value._Statistic._Max, out isMaxNone);
            var valueAvg = isAvgNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Avg, format);
            var unitAvg = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMax = isMaxNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var timeMax = isMaxNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var valueMax = isMaxNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Max, format);
            var unitMax = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMin = isMinNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var timeMin = isMinNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var valueMin = isMinNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Min, format);
            var unitMin = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);

            dsStatistic.dtStatistics_CH5Row _dtStatistics_CH5Row = this.mDsStatistic.dtStatistics_CH5.NewdtStatistics_CH5Row();
            _dtStatistics_CH5Row.AVG_Value = valueAvg;
            _dtStatistics_CH5Row.AVG_Unit = unitAvg;
            _dtStatistics_CH5Row.MAX_Date = dateMax;
            _dtStatistics_CH5Row.MAX_Time = timeMax;
            _dtStatistics_CH5Row.MAX_Value = valueMax;
            _dtStatistics_CH5Row.MAX_Unit = unitMax;
            _dtStatistics_CH5Row.MIN_Date = dateMin;
            _dtStatistics_CH5Row.MIN_Time = timeMin;
            _dtStatistics_CH5Row.MIN_Value = valueMin;
            _dtStatistics_CH5Row.MIN_Unit = unitMin;
            this.mDsStatistic.dtStatistics_CH5.AdddtStatistics_CH5Row(_dtStatistics_CH5Row);
        }
        /// <summary>
        /// Same steps as GetStatistic_CH1 for list index 5. The row goes into dtStatistics_CH6,
        /// which is bound to dsStatistic_CH6.
        /// </summary>
        private void GetStatistic_CH6(ChannelMetaData channnel, ref dsStatistic ds_statistic)
        {
            var format = "{0:" + string.Format("{0}{1}{2}", "E", 4, channnel._Value._UnitPrefix) + "}";
            bool isAvgNone = false;
            bool isMinNone = false;
            bool isMaxNone = false;
            this.IsStatisticNone(channnel._Value._Statistic._Avg, out isAvgNone,
                channnel._Value._Statistic._Min, out isMinNone,
                channnel._Value._Statistic._Max, out isMaxNone);
            var valueAvg = isAvgNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Avg, format);
            var unitAvg = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMax = isMaxNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var timeMax = isMaxNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var valueMax = isMaxNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Max, format);
            var unitMax = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMin = isMinNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var timeMin = isMinNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var valueMin = isMinNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Min, format);
            var unitMin = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);

            dsStatistic.dtStatistics_CH6Row _dtStatistics_CH6Row = this.mDsStatistic.dtStatistics_CH6.NewdtStatistics_CH6Row();
            _dtStatistics_CH6Row.AVG_Value = valueAvg;
            _dtStatistics_CH6Row.AVG_Unit = unitAvg;
            _dtStatistics_CH6Row.MAX_Date = dateMax;
            _dtStatistics_CH6Row.MAX_Time = timeMax;
            _dtStatistics_CH6Row.MAX_Value = valueMax;
            _dtStatistics_CH6Row.MAX_Unit = unitMax;
            _dtStatistics_CH6Row.MIN_Date = dateMin;
            _dtStatistics_CH6Row.MIN_Time = timeMin;
            _dtStatistics_CH6Row.MIN_Value = valueMin;
            _dtStatistics_CH6Row.MIN_Unit = unitMin;
            this.mDsStatistic.dtStatistics_CH6.AdddtStatistics_CH6Row(_dtStatistics_CH6Row);
        }
        /// <summary>
        /// Same steps as GetStatistic_CH1 for list index 6. The row goes into dtStatistics_CH7,
        /// which is bound to dsStatistic_CH7.
        /// </summary>
        private void GetStatistic_CH7(ChannelMetaData channnel, ref dsStatistic ds_statistic)
        {
            var format = "{0:" + string.Format("{0}{1}{2}", "E", 4, channnel._Value._UnitPrefix) + "}";
            bool isAvgNone = false;
            bool isMinNone = false;
            bool isMaxNone = false;
            this.IsStatisticNone(channnel._Value._Statistic._Avg, out isAvgNone,
                channnel._Value._Statistic._Min, out isMinNone,
                channnel._Value._Statistic._Max, out isMaxNone);
            var valueAvg = isAvgNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Avg, format);
            var unitAvg = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMax = isMaxNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var timeMax = isMaxNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var valueMax = isMaxNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Max, format);
            var unitMax = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMin = isMinNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var timeMin = isMinNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var valueMin = isMinNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Min, format);
            var unitMin = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);

            dsStatistic.dtStatistics_CH7Row _dtStatistics_CH7Row = this.mDsStatistic.dtStatistics_CH7.NewdtStatistics_CH7Row();
            _dtStatistics_CH7Row.AVG_Value = valueAvg;
            _dtStatistics_CH7Row.AVG_Unit = unitAvg;
            _dtStatistics_CH7Row.MAX_Date = dateMax;
            _dtStatistics_CH7Row.MAX_Time = timeMax;
            _dtStatistics_CH7Row.MAX_Value = valueMax;
            _dtStatistics_CH7Row.MAX_Unit = unitMax;
            _dtStatistics_CH7Row.MIN_Date = dateMin;
            _dtStatistics_CH7Row.MIN_Time = timeMin;
            _dtStatistics_CH7Row.MIN_Value = valueMin;
            _dtStatistics_CH7Row.MIN_Unit = unitMin;
            this.mDsStatistic.dtStatistics_CH7.AdddtStatistics_CH7Row(_dtStatistics_CH7Row);
        }
        /// <summary>
        /// Same steps as GetStatistic_CH1 for list index 7, the last handled slot. The row goes
        /// into dtStatistics_CH8, which is bound to dsStatistic_CH8.
        /// </summary>
        private void GetStatistic_CH8(ChannelMetaData channnel, ref dsStatistic ds_statistic)
        {
            var format = "{0:" + string.Format("{0}{1}{2}", "E", 4, channnel._Value._UnitPrefix) + "}";
            bool isAvgNone = false;
            bool isMinNone = false;
            bool isMaxNone = false;
            this.IsStatisticNone(channnel._Value._Statistic._Avg, out isAvgNone,
                channnel._Value._Statistic._Min, out isMinNone,
                channnel._Value._Statistic._Max, out isMaxNone);
            var valueAvg = isAvgNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Avg, format);
            var unitAvg = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMax = isMaxNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var timeMax = isMaxNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MaxIndex, channnel._Time._Interval._Interval);
            var valueMax = isMaxNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Max, format);
            var unitMax = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);
            var dateMin = isMinNone ? "NONE" : this.GetDateStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var timeMin = isMinNone ? "NONE" : this.GetTimeStr(channnel._Time._Start, channnel._Value._Statistic._MinIndex, channnel._Time._Interval._Interval);
            var valueMin = isMinNone ? "NONE" : this.GetStatisticValue(channnel._Value._Statistic._Min, format);
            var unitMin = string.Format("{0}{1}", channnel._Value._UnitPrefix, channnel._Value._Unit);

            dsStatistic.dtStatistics_CH8Row _dtStatistics_CH8Row = this.mDsStatistic.dtStatistics_CH8.NewdtStatistics_CH8Row();
            _dtStatistics_CH8Row.AVG_Value = valueAvg;
            _dtStatistics_CH8Row.AVG_Unit = unitAvg;
            _dtStatistics_CH8Row.MAX_Date = dateMax;
            _dtStatistics_CH8Row.MAX_Time = timeMax;
            _dtStatistics_CH8Row.MAX_Value = valueMax;
            _dtStatistics_CH8Row.MAX_Unit = unitMax;
            _dtStatistics_CH8Row.MIN_Date = dateMin;
            _dtStatistics_CH8Row.MIN_Time = timeMin;
            _dtStatistics_CH8Row.MIN_Value = valueMin;
            _dtStatistics_CH8Row.MIN_Unit = unitMin;
            this.mDsStatistic.dtStatistics_CH8.AdddtStatistics_CH8Row(_dtStatistics_CH8Row);
        }

        /// <summary>
        /// A statistic counts as absent when it is NaN, either infinity, or exactly double.MaxValue
        /// or double.MinValue. Each flag is decided independently of the other two.
        /// </summary>
        private void IsStatisticNone(double avg, out bool isAvgNone,
            double min, out bool isMinNone,
            double max, out bool isMaxNone)
        {
            isAvgNone = false;
            isMinNone = false;
            isMaxNone = false;
            if (double.IsNaN(avg) || double.IsInfinity(avg) || avg == double.MaxValue || avg == double.MinValue)
            {
                isAvgNone = true;
            }
            if (double.IsNaN(min) || double.IsInfinity(min) || min == double.MaxValue || min == double.MinValue)
            {
                isMinNone = true;
            }
            if (double.IsNaN(max) || double.IsInfinity(max) || max == double.MaxValue || max == double.MinValue)
            {
                isMaxNone = true;
            }
        }
        /// <summary>
        /// Formats one statistic. The value's invariant "G" text is the lookup key into channel 0's
        /// SpecialPlotValues for every channel's statistics, and a match returns the mapped text
        /// unchanged.
        /// </summary>
        private string GetStatisticValue(double value, string formatStr)
        {
            string _value = value.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
            if (this.mChannelMetaDatas[0].SpecialPlotValues.ContainsKey(_value))
            {
                _value = this.mChannelMetaDatas[0].SpecialPlotValues[_value];
            }
            else
            {
                // Any "E+00" in the formatted text is removed, so a result such as "1.2345E+00"
                // would read "1.2345".
                _value = string.Format(TimeSeriesFormatter.Default, formatStr, value).Replace("E+00", string.Empty);
            }
            return _value;
        }
        #endregion
        #region 报表 多媒体 
        /// <summary>
        /// Fills exactly ten image tables with one row each. Slot i gets images[i] while i &lt;
        /// count and the default logo after that. A null list returns at once with count 0 and
        /// leaves all ten tables empty.
        /// </summary>
        private void GetImages(List<Image> images, out int count)
        {
            count = 0;
            if (images == null)
            {
                return;
            }
            count = images.Count;
            // The ten iterations match the ten image sources, dsImageA to dsImageJ, bound in
            // UpdateReport. Any images beyond the tenth are not used.
            for (int i = 0; i < 10; i++)
            {
                switch (i)
                {
                    case 0:
                        this.SetImage2Ds_A(i, count, images);
                        break;
                    case 1:
                        this.SetImage2Ds_B(i, count, images);
                        break;
                    case 2:
                        this.SetImage2Ds_C(i, count, images);
                        break;
                    case 3:
                        this.SetImage2Ds_D(i, count, images);
                        break;
                    case 4:
                        this.SetImage2Ds_E(i, count, images);
                        break;
                    case 5:
                        this.SetImage2Ds_F(i, count, images);
                        break;
                    case 6:
                        this.SetImage2Ds_G(i, count, images);
                        break;
                    case 7:
                        this.SetImage2Ds_H(i, count, images);
                        break;
                    case 8:
                        this.SetImage2Ds_I(i, count, images);
                        break;
                    case 9:
                        this.SetImage2Ds_J(i, count, images);
                        break;
                    default:
                        break;
                }
            }
        }
        /// <summary>
        /// Slot 0 (table A). The date, time, title and type text columns are always blank, and only
        /// the image bytes vary.
        /// </summary>
        private void SetImage2Ds_A(int i, int count, List<Image> images)
        {
            dsImage.dtImageARow _dtImageARow = this.mDsImage.dtImageA.NewdtImageARow();
            _dtImageARow.Date = string.Empty;
            _dtImageARow.Time = string.Empty;
            _dtImageARow.Title = string.Empty;
            _dtImageARow.ImageTypeStr = string.Empty;
            // With UpdateReport's empty list, count is 0, so this slot always carries the default
            // logo's bytes.
            _dtImageARow.ImageByte = i < count ? ImageToByteArray(images[i]) : ImageToByteArray(this.mLogoDefault);
            this.mDsImage.dtImageA.AdddtImageARow(_dtImageARow);
        }
        /// <summary>
        /// Slot 1 (table B). It takes images[1] when at least two images are given, otherwise the
        /// default logo.
        /// </summary>
        private void SetImage2Ds_B(int i, int count, List<Image> images)
        {
            dsImage.dtImageBRow _dtImageBRow = this.mDsImage.dtImageB.NewdtImageBRow();
            _dtImageBRow.Date = string.Empty;
            _dtImageBRow.Time = string.Empty;
            _dtImageBRow.Title = string.Empty;
            _dtImageBRow.ImageTypeStr = string.Empty;
            _dtImageBRow.ImageByte = i < count ? ImageToByteArray(images[i]) : ImageToByteArray(this.mLogoDefault);
            this.mDsImage.dtImageB.AdddtImageBRow(_dtImageBRow);
        }
        /// <summary>
        /// Slot 2 (table C). It takes images[2] when at least three images are given, otherwise the
        /// default logo.
        /// </summary>
        private void SetImage2Ds_C(int i, int count, List<Image> images)
        {
            dsImage.dtImageCRow _dtImageCRow = this.mDsImage.dtImageC.NewdtImageCRow();
            _dtImageCRow.Date = string.Empty;
            _dtImageCRow.Time = string.Empty;
            _dtImageCRow.Title = string.Empty;
            _dtImageCRow.ImageTypeStr = string.Empty;
            _dtImageCRow.ImageByte = i < count ? ImageToByteArray(images[i]) : ImageToByteArray(this.mLogoDefault);
            this.mDsImage.dtImageC.AdddtImageCRow(_dtImageCRow);
        }
        /// <summary>
        /// Slot 3 (table D). It takes images[3] when at least four images are given, otherwise the
        /// default logo.
        /// </summary>
        private void SetImage2Ds_D(int i, int count, List<Image> images)
        {
            dsImage.dtImageDRow _dtImageDRow = this.mDsImage.dtImageD.NewdtImageDRow();
            _dtImageDRow.Date = string.Empty;
            _dtImageDRow.Time = string.Empty;
            _dtImageDRow.Title = string.Empty;
            _dtImageDRow.ImageTypeStr = string.Empty;
            _dtImageDRow.ImageByte = i < count ? ImageToByteArray(images[i]) : ImageToByteArray(this.mLogoDefault);
            this.mDsImage.dtImageD.AdddtImageDRow(_dtImageDRow);
        }
        /// <summary>
        /// Slot 4 (table E). It takes images[4] when at least five images are given, otherwise the
        /// default logo.
        /// </summary>
        private void SetImage2Ds_E(int i, int count, List<Image> images)
        {
            dsImage.dtImageERow _dtImageERow = this.mDsImage.dtImageE.NewdtImageERow();
            _dtImageERow.Date = string.Empty;
            _dtImageERow.Time = string.Empty;
            _dtImageERow.Title = string.Empty;
            _dtImageERow.ImageTypeStr = string.Empty;
            _dtImageERow.ImageByte = i < count ? ImageToByteArray(images[i]) : ImageToByteArray(this.mLogoDefault);
            this.mDsImage.dtImageE.AdddtImageERow(_dtImageERow);
        }
        /// <summary>
        /// Slot 5 (table F). It takes images[5] when at least six images are given, otherwise the
        /// default logo.
        /// </summary>
        private void SetImage2Ds_F(int i, int count, List<Image> images)
        {
            dsImage.dtImageFRow _dtImageFRow = this.mDsImage.dtImageF.NewdtImageFRow();
            _dtImageFRow.Date = string.Empty;
            _dtImageFRow.Time = string.Empty;
            _dtImageFRow.Title = string.Empty;
            _dtImageFRow.ImageTypeStr = string.Empty;
            _dtImageFRow.ImageByte = i < count ? ImageToByteArray(images[i]) : ImageToByteArray(this.mLogoDefault);
            this.mDsImage.dtImageF.AdddtImageFRow(_dtImageFRow);
        }
        /// <summary>
        /// Slot 6 (table G). It takes images[6] when at least seven images are given, otherwise the
        /// default logo.
        /// </summary>
        private void SetImage2Ds_G(int i, int count, List<Image> images)
        {
            dsImage.dtImageGRow _dtImageGRow = this.mDsImage.dtImageG.NewdtImageGRow();
            _dtImageGRow.Date = string.Empty;
            _dtImageGRow.Time = string.Empty;
            _dtImageGRow.Title = string.Empty;
            _dtImageGRow.ImageTypeStr = string.Empty;
            _dtImageGRow.ImageByte = i < count ? ImageToByteArray(images[i]) : ImageToByteArray(this.mLogoDefault);
            this.mDsImage.dtImageG.AdddtImageGRow(_dtImageGRow);
        }
        /// <summary>
        /// Slot 7 (table H). It takes images[7] when at least eight images are given, otherwise the
        /// default logo.
        /// </summary>
        private void SetImage2Ds_H(int i, int count, List<Image> images)
        {
            dsImage.dtImageHRow _dtImageHRow = this.mDsImage.dtImageH.NewdtImageHRow();
            _dtImageHRow.Date = string.Empty;
            _dtImageHRow.Time = string.Empty;
            _dtImageHRow.Title = string.Empty;
            _dtImageHRow.ImageTypeStr = string.Empty;
            _dtImageHRow.ImageByte = i < count ? ImageToByteArray(images[i]) : ImageToByteArray(this.mLogoDefault);
            this.mDsImage.dtImageH.AdddtImageHRow(_dtImageHRow);
        }
        /// <summary>
        /// Slot 8 (table I). It takes images[8] when at least nine images are given, otherwise the
        /// default logo.
        /// </summary>
        private void SetImage2Ds_I(int i, int count, List<Image> images)
        {
            dsImage.dtImageIRow _dtImageIRow = this.mDsImage.dtImageI.NewdtImageIRow();
            _dtImageIRow.Date = string.Empty;
            _dtImageIRow.Time = string.Empty;
            _dtImageIRow.Title = string.Empty;
            _dtImageIRow.ImageTypeStr = string.Empty;
            _dtImageIRow.ImageByte = i < count ? ImageToByteArray(images[i]) : ImageToByteArray(this.mLogoDefault);
            this.mDsImage.dtImageI.AdddtImageIRow(_dtImageIRow);
        }
        /// <summary>
        /// Slot 9 (table J), the last one. It takes images[9] when ten or more images are given,
        /// otherwise the default logo.
        /// </summary>
        private void SetImage2Ds_J(int i, int count, List<Image> images)
        {
            dsImage.dtImageJRow _dtImageJRow = this.mDsImage.dtImageJ.NewdtImageJRow();
            _dtImageJRow.Date = string.Empty;
            _dtImageJRow.Time = string.Empty;
            _dtImageJRow.Title = string.Empty;
            _dtImageJRow.ImageTypeStr = string.Empty;
            _dtImageJRow.ImageByte = i < count ? ImageToByteArray(images[i]) : ImageToByteArray(this.mLogoDefault);
            this.mDsImage.dtImageJ.AdddtImageJRow(_dtImageJRow);
        }
        #endregion
        #region 计算数据数量 
        /// <summary>
        /// Records whether the channel at list position index has samples and raises countMax to
        /// its count. Dictionary.Add throws on a repeated index. UpdateReport passes each loop
        /// index once, so that does not occur there.
        /// </summary>
        private void UpdateCount(int index, ChannelMetaData channel, ref Dictionary<int, bool> channelExist, ref long countMax)
        {
            long count = channel._Data._Count;
            // countMax starts at long.MinValue, so the first channel always sets it. For counts
            // 100, 0 and 250 it ends at 250.
            if (count > 0)
            {
                channelExist.Add(index, true);

                if (count > countMax)
                {
                    countMax = count;
                }
            }
            else
            {
                // A count of zero or less is stored as false. GetResultGraph then neither reads
                // that channel's file nor fills its columns.
                channelExist.Add(index, false);
                if (count > countMax)
                {
                    countMax = count;
                }
            }
        }
        #endregion
        #region 获取波形和测量结果 
        /// <summary>
        /// Reads the samples in the window from each listed channel's binary file and turns each
        /// sample into one list row and one graph row. It also reports whether all rows share one
        /// timestamp at second resolution.
        /// </summary>
        private void GetResultGraph(List<ChannelMetaData> channelMetas, long startIndex, long dataCount, Dictionary<int, bool> channelExist, out bool isSingleDate)
        {
            // firstDataTime is replaced by the first row's parsed time. Every later row's offset
            // and the single-timestamp check are measured against it.
            DateTime firstDataTime = default(DateTime);
            isSingleDate = true;

            // Each path is the wave root folder, then the channel data folder, then the channel's
            // _Data._Id, then the common data file name.
            string waveRootFolder = WaveViewerModel.GetInstance().WaveRootFolder;
            int channelsCount = channelMetas.Count;
            // An empty list returns before any file is touched, leaving isSingleDate true and both
            // tables empty.
            if (channelsCount == 0) return;
            string fileCH1 = Path.Combine(waveRootFolder, Common.Constant.ChannelDataRootFolderName,
                            channelsCount > 0 ? channelMetas[0]._Data._Id : "NONE",
                            TimeSeries.Common.Constant.ChannelDataFileName);
            // For slots with no channel, the path repeats the last listed channel's file so that
            // all eight streams can be opened. Those slots have no key in channelExist, so their
            // readers are never read.
            string fileCH2 = Path.Combine(waveRootFolder, Common.Constant.ChannelDataRootFolderName,
                            channelsCount > 1 ? channelMetas[1]._Data._Id : channelMetas[channelsCount - 1]._Data._Id,
                            TimeSeries.Common.Constant.ChannelDataFileName);
            string fileCH3 = Path.Combine(waveRootFolder, Common.Constant.ChannelDataRootFolderName,
                            channelsCount > 2 ? channelMetas[2]._Data._Id : channelMetas[channelsCount - 1]._Data._Id,
                            TimeSeries.Common.Constant.ChannelDataFileName);
            string fileCH4 = Path.Combine(waveRootFolder, Common.Constant.ChannelDataRootFolderName,
                            channelsCount > 3 ? channelMetas[3]._Data._Id : channelMetas[channelsCount - 1]._Data._Id,
                            TimeSeries.Common.Constant.ChannelDataFileName);
            string fileCH5 = Path.Combine(waveRootFolder, Common.Constant.ChannelDataRootFolderName,
                            channelsCount > 4 ? channelMetas[4]._Data._Id : channelMetas[channelsCount - 1]._Data._Id,
                            TimeSeries.Common.Constant.ChannelDataFileName);
            string fileCH6 = Path.Combine(waveRootFolder, Common.Constant.ChannelDataRootFolderName,
                            channelsCount > 5 ? channelMetas[5]._Data._Id : channelMetas[channelsCount - 1]._Data._Id,
                            TimeSeries.Common.Constant.ChannelDataFileName);
            string fileCH7 = Path.Combine(waveRootFolder, Common.Constant.ChannelDataRootFolderName,
                            channelsCount > 6 ? channelMetas[6]._Data._Id : channelMetas[channelsCount - 1]._Data._Id,
                            TimeSeries.Common.Constant.ChannelDataFileName);
            string fileCH8 = Path.Combine(waveRootFolder, Common.Constant.ChannelDataRootFolderName,
                            channelsCount > 7 ? channelMetas[7]._Data._Id : channelMetas[channelsCount - 1]._Data._Id,
                            TimeSeries.Common.Constant.ChannelDataFileName);
            // FileMode.Open throws when a file is missing. The exception leaves this method and is
            // shown by UpdateReport's catch. This constructor shares the file for reading, so the
            // same file can be opened by several of these streams.
            using (FileStream fs_ch1 = new FileStream(fileCH1, FileMode.Open, FileAccess.Read))
            {
                using (FileStream fs_ch2 = new FileStream(fileCH2, FileMode.Open, FileAccess.Read))
                {
                    using (FileStream fs_ch3 = new FileStream(fileCH3, FileMode.Open, FileAccess.Read))
                    {
                        using (FileStream fs_ch4 = new FileStream(fileCH4, FileMode.Open, FileAccess.Read))
                        {
                            using (FileStream fs_ch5 = new FileStream(fileCH5, FileMode.Open, FileAccess.Read))
                            {
                                using (FileStream fs_ch6 = new FileStream(fileCH6, FileMode.Open, FileAccess.Read))
                                {
                                    using (FileStream fs_ch7 = new FileStream(fileCH7, FileMode.Open, FileAccess.Read))
                                    {
                                        using (FileStream fs_ch8 = new FileStream(fileCH8, FileMode.Open, FileAccess.Read))
                                        {
                                            // The nested using blocks close all readers and
                                            // streams in reverse order, also when the loop returns
                                            // early.
                                            using (BinaryReader br_ch1 = new BinaryReader(fs_ch1))
                                            {
                                                using (BinaryReader br_ch2 = new BinaryReader(fs_ch2))
                                                {
                                                    using (BinaryReader br_ch3 = new BinaryReader(fs_ch3))
                                                    {
                                                        using (BinaryReader br_ch4 = new BinaryReader(fs_ch4))
                                                        {
                                                            using (BinaryReader br_ch5 = new BinaryReader(fs_ch5))
                                                            {
                                                                using (BinaryReader br_ch6 = new BinaryReader(fs_ch6))
                                                                {
                                                                    using (BinaryReader br_ch7 = new BinaryReader(fs_ch7))
                                                                    {
                                                                        using (BinaryReader br_ch8 = new BinaryReader(fs_ch8))
                                                                        {
                                                                            // Each sample is one 8-byte double, so sample
                                                                            // startIndex begins at byte startIndex × 8;
                                                                            // startIndex 5 begins at byte 40. All eight readers
                                                                            // seek to the same offset, so a row pairs samples
                                                                            // with the same index in every channel.
                                                                            br_ch1.BaseStream.Seek(startIndex * 8L, SeekOrigin.Begin);
                                                                            br_ch2.BaseStream.Seek(startIndex * 8L, SeekOrigin.Begin);
                                                                            br_ch3.BaseStream.Seek(startIndex * 8L, SeekOrigin.Begin);
                                                                            br_ch4.BaseStream.Seek(startIndex * 8L, SeekOrigin.Begin);
                                                                            br_ch5.BaseStream.Seek(startIndex * 8L, SeekOrigin.Begin);
                                                                            br_ch6.BaseStream.Seek(startIndex * 8L, SeekOrigin.Begin);
                                                                            br_ch7.BaseStream.Seek(startIndex * 8L, SeekOrigin.Begin);
                                                                            br_ch8.BaseStream.Seek(startIndex * 8L, SeekOrigin.Begin);
                                                                            // One pass per sample in the window. Each present
                                                                            // channel's reader advances 8 bytes per pass,
                                                                            // keeping the channels aligned.
                                                                            for (long index = 0; index < dataCount; index++)
                                                                            {
                                                                                try
                                                                                {
                                                                                    // Both rows are built first and added only after all
                                                                                    // fields are set. A failing sample therefore adds no
                                                                                    // partial row.
                                                                                    dsGraph.dtGraphRow _dtGraphRow = this.mDsGraph.dtGraph.NewdtGraphRow();
                                                                                    dsResult.dtResultRow _dtResultRow = this.mDsResult.dtResult.NewdtResultRow();
                                                                                    DateTime dataTime;
                                                                                    // NaN is the default for every channel. A channel
                                                                                    // that is not read leaves a gap in the graph and
                                                                                    // empty strings in the list.
                                                                                    double dataCH1 = double.NaN;
                                                                                    double dataCH2 = double.NaN;
                                                                                    double dataCH3 = double.NaN;
                                                                                    double dataCH4 = double.NaN;
                                                                                    double dataCH5 = double.NaN;
                                                                                    double dataCH6 = double.NaN;
                                                                                    double dataCH7 = double.NaN;
                                                                                    double dataCH8 = double.NaN;
                                                                                    string dcNum = string.Empty;
                                                                                    string dcDate = string.Empty;
                                                                                    string dcTime = string.Empty;
                                                                                    string ch1_value = string.Empty;
                                                                                    string ch1_unit = string.Empty;
                                                                                    string ch2_value = string.Empty;
                                                                                    string ch2_unit = string.Empty;
                                                                                    string ch3_value = string.Empty;
                                                                                    string ch3_unit = string.Empty;
                                                                                    string ch4_value = string.Empty;
                                                                                    string ch4_unit = string.Empty;
                                                                                    string ch5_value = string.Empty;
                                                                                    string ch5_unit = string.Empty;
                                                                                    string ch6_value = string.Empty;
                                                                                    string ch6_unit = string.Empty;
                                                                                    string ch7_value = string.Empty;
                                                                                    string ch7_unit = string.Empty;
                                                                                    string ch8_value = string.Empty;
                                                                                    string ch8_unit = string.Empty;
                                                                                    // D_Num is 1-based within the window, so the first
                                                                                    // exported sample is "1" even when startIndex is 5.
                                                                                    dcNum = (index + 1).ToString();
                                                                                    // Date and time use channel 0's start and interval
                                                                                    // at the absolute index startIndex + index. If
                                                                                    // channel 0 has no samples, both stay empty.
                                                                                    dcDate = channelExist[0] ? this.GetDateStr(channelMetas[0]._Time._Start, startIndex + index, channelMetas[0]._Time._Interval._Interval) : string.Empty;
                                                                                    dcTime = channelExist[0] ? this.GetTimeStr(channelMetas[0]._Time._Start, startIndex + index, channelMetas[0]._Time._Interval._Interval) : string.Empty;
                                                                                    // This format is built from channel 0's unit prefix
                                                                                    // and is used for CH1 only. The other channels build
                                                                                    // theirs inline from their own prefix.
                                                                                    var format = "{0:" + string.Format("{0}{1}{2}", "E", 4, channelMetas[0]._Value._UnitPrefix) + "}";
                                                                                    if (channelExist.ContainsKey(0) && channelExist[0])
                                                                                    {
                                                                                        // ReadDouble advances 8 bytes. Reading past the end
                                                                                        // of the file throws, which the catch below turns
                                                                                        // into a message and an early return.
                                                                                        dataCH1 = br_ch1.ReadDouble();
                                                                                        ch1_value = dataCH1.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                                                                                        // A raw value whose invariant text is listed in
                                                                                        // SpecialPlotValues shows the mapped label in the
                                                                                        // list, and the graph gets NaN so that point is not
                                                                                        // drawn.
                                                                                        if (this.mChannelMetaDatas[0].SpecialPlotValues.ContainsKey(ch1_value))
                                                                                        {
                                                                                            ch1_value = this.mChannelMetaDatas[0].SpecialPlotValues[ch1_value];
                                                                                            dataCH1 = double.NaN;
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            ch1_value = string.Format(TimeSeriesFormatter.Default, format, dataCH1).Replace("E+00", string.Empty);
                                                                                        }
                                                                                        ch1_unit = string.Format("{0}{1}", channelMetas[0]._Value._UnitPrefix, channelMetas[0]._Value._Unit);
                                                                                    }
                                                                                    if (channelExist.ContainsKey(1) && channelExist[1])
                                                                                    {
                                                                                        // Channel 2 reads its own file with its own
                                                                                        // SpecialPlotValues, unit prefix and unit. The same
                                                                                        // pattern repeats for channels 3 to 8 below.
                                                                                        dataCH2 = br_ch2.ReadDouble();
                                                                                        ch2_value = dataCH2.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                                                                                        if (this.mChannelMetaDatas[1].SpecialPlotValues.ContainsKey(ch2_value))
                                                                                        {
                                                                                            ch2_value = this.mChannelMetaDatas[1].SpecialPlotValues[ch2_value];
                                                                                            dataCH2 = double.NaN;
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            ch2_value = string.Format(TimeSeriesFormatter.Default, "{0:" + string.Format("{0}{1}{2}", "E", 4, channelMetas[1]._Value._UnitPrefix) + "}", dataCH2).Replace("E+00", string.Empty);
                                                                                        }
                                                                                        ch2_unit = string.Format("{0}{1}", channelMetas[1]._Value._UnitPrefix, channelMetas[1]._Value._Unit);
                                                                                    }
                                                                                    if (channelExist.ContainsKey(2) && channelExist[2])
                                                                                    {
                                                                                        dataCH3 = br_ch3.ReadDouble();
                                                                                        ch3_value = dataCH3.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                                                                                        if (this.mChannelMetaDatas[2].SpecialPlotValues.ContainsKey(ch3_value))
                                                                                        {
                                                                                            ch3_value = this.mChannelMetaDatas[2].SpecialPlotValues[ch3_value];
                                                                                            dataCH3 = double.NaN;
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            ch3_value = string.Format(TimeSeriesFormatter.Default, "{0:" + string.Format("{0}{1}{2}", "E", 4, channelMetas[2]._Value._UnitPrefix) + "}", dataCH3).Replace("E+00", string.Empty);
                                                                                        }
                                                                                        ch3_unit = string.Format("{0}{1}", channelMetas[2]._Value._UnitPrefix, channelMetas[2]._Value._Unit);
                                                                                    }
                                                                                    if (channelExist.ContainsKey(3) && channelExist[3])
                                                                                    {
                                                                                        // Channel 4 follows the same read, lookup and format
                                                                                        // steps with list index 3.
                                                                                        dataCH4 = br_ch4.ReadDouble();
                                                                                        ch4_value = dataCH4.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                                                                                        if (this.mChannelMetaDatas[3].SpecialPlotValues.ContainsKey(ch4_value))
                                                                                        {
                                                                                            ch4_value = this.mChannelMetaDatas[3].SpecialPlotValues[ch4_value];
                                                                                            dataCH4 = double.NaN;
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            ch4_value = string.Format(TimeSeriesFormatter.Default, "{0:" + string.Format("{0}{1}{2}", "E", 4, channelMetas[3]._Value._UnitPrefix) + "}", dataCH4).Replace("E+00", string.Empty);
                                                                                        }
                                                                                        ch4_unit = channelExist[3] ? string.Format("{0}{1}", channelMetas[3]._Value._UnitPrefix, channelMetas[3]._Value._Unit) : string.Empty;
                                                                                    }
                                                                                    if (channelExist.ContainsKey(4) && channelExist[4])
                                                                                    {
                                                                                        // Channel 5 follows the same steps with list index
                                                                                        // 4.
                                                                                        dataCH5 = br_ch5.ReadDouble();
                                                                                        ch5_value = dataCH5.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                                                                                        if (this.mChannelMetaDatas[4].SpecialPlotValues.ContainsKey(ch5_value))
                                                                                        {
                                                                                            ch5_value = this.mChannelMetaDatas[4].SpecialPlotValues[ch5_value];
                                                                                            dataCH5 = double.NaN;
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            ch5_value = string.Format(TimeSeriesFormatter.Default, "{0:" + string.Format("{0}{1}{2}", "E", 4, channelMetas[4]._Value._UnitPrefix) + "}", dataCH5).Replace("E+00", string.Empty);
                                                                                        }
                                                                                        ch5_unit = channelExist[4] ? string.Format("{0}{1}", channelMetas[4]._Value._UnitPrefix, channelMetas[4]._Value._Unit) : string.Empty;
                                                                                    }
                                                                                    if (channelExist.ContainsKey(5) && channelExist[5])
                                                                                    {
                                                                                        // Channel 6 follows the same steps with list index
                                                                                        // 5.
                                                                                        dataCH6 = br_ch6.ReadDouble();
                                                                                        ch6_value = dataCH6.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                                                                                        if (this.mChannelMetaDatas[5].SpecialPlotValues.ContainsKey(ch6_value))
                                                                                        {
                                                                                            ch6_value = this.mChannelMetaDatas[5].SpecialPlotValues[ch6_value];
                                                                                            dataCH6 = double.NaN;
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            ch6_value = string.Format(TimeSeriesFormatter.Default, "{0:" + string.Format("{0}{1}{2}", "E", 4, channelMetas[5]._Value._UnitPrefix) + "}", dataCH6).Replace("E+00", string.Empty);
                                                                                        }
                                                                                        ch6_unit = channelExist[5] ? string.Format("{0}{1}", channelMetas[5]._Value._UnitPrefix, channelMetas[5]._Value._Unit) : string.Empty;
                                                                                    }
                                                                                    if (channelExist.ContainsKey(6) && channelExist[6])
                                                                                    {
                                                                                        // Channel 7 follows the same steps with list index
                                                                                        // 6.
                                                                                        dataCH7 = br_ch7.ReadDouble();
                                                                                        ch7_value = dataCH7.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                                                                                        if (this.mChannelMetaDatas[6].SpecialPlotValues.ContainsKey(ch7_value))
                                                                                        {
                                                                                            ch7_value = this.mChannelMetaDatas[6].SpecialPlotValues[ch7_value];
                                                                                            dataCH7 = double.NaN;
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            ch7_value = string.Format(TimeSeriesFormatter.Default, "{0:" + string.Format("{0}{1}{2}", "E", 4, channelMetas[6]._Value._UnitPrefix) + "}", dataCH7).Replace("E+00", string.Empty);
                                                                                        }
                                                                                        ch7_unit = channelExist[6] ? string.Format("{0}{1}", channelMetas[6]._Value._UnitPrefix, channelMetas[6]._Value._Unit) : string.Empty;
                                                                                    }
                                                                                    if (channelExist.ContainsKey(7) && channelExist[7])
                                                                                    {
                                                                                        // Channel 8 follows the same steps with list index
                                                                                        // 7, the last file read.
                                                                                        dataCH8 = br_ch8.ReadDouble();
                                                                                        ch8_value = dataCH8.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                                                                                        if (this.mChannelMetaDatas[7].SpecialPlotValues.ContainsKey(ch8_value))
                                                                                        {
                                                                                            ch8_value = this.mChannelMetaDatas[7].SpecialPlotValues[ch8_value];
                                                                                            dataCH8 = double.NaN;
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            ch8_value = string.Format(TimeSeriesFormatter.Default, "{0:" + string.Format("{0}{1}{2}", "E", 4, channelMetas[7]._Value._UnitPrefix) + "}", dataCH8).Replace("E+00", string.Empty);
                                                                                        }
                                                                                        ch8_unit = channelExist[7] ? string.Format("{0}{1}", channelMetas[7]._Value._UnitPrefix, channelMetas[7]._Value._Unit) : string.Empty;
                                                                                    }
                                                                                    // The date and time strings are joined and parsed
                                                                                    // back, so dataTime has whole-second precision under
                                                                                    // the current culture's parsing rules. A failed
                                                                                    // parse leaves the default DateTime.
                                                                                    DateTime.TryParse(string.Format("{0} {1}", dcDate, dcTime), out dataTime);
                                                                                    if (index == 0)
                                                                                    {
                                                                                        firstDataTime = dataTime;
                                                                                    }
                                                                                    // The comparison is at second resolution. At a 0.5 s
                                                                                    // interval, samples at 10:00:00.0 and 10:00:00.5
                                                                                    // both read "10:00:00" and keep isSingleDate true.
                                                                                    // Once any row differs, the flag stays false.
                                                                                    if (firstDataTime.ToString("yyyy-MM-dd HH:mm:ss") != dataTime.ToString("yyyy-MM-dd HH:mm:ss"))
                                                                                    {
                                                                                        isSingleDate = false;
                                                                                    }
                                                                                    _dtGraphRow.Date = dcDate;
                                                                                    _dtGraphRow.Time = dcTime;
                                                                                    _dtGraphRow.Datetime = dataTime;
                                                                                    // The offset from the first row is measured in whole
                                                                                    // seconds, because both times come from parsed
                                                                                    // strings.
                                                                                    _dtGraphRow.TimeSpan = dataTime - firstDataTime;
                                                                                    _dtGraphRow.Value_CH1 = dataCH1;
                                                                                    _dtGraphRow.Value_CH2 = dataCH2;
                                                                                    _dtGraphRow.Value_CH3 = dataCH3;
                                                                                    _dtGraphRow.Value_CH4 = dataCH4;
                                                                                    _dtGraphRow.Value_CH5 = dataCH5;
                                                                                    _dtGraphRow.Value_CH6 = dataCH6;
                                                                                    _dtGraphRow.Value_CH7 = dataCH7;
                                                                                    _dtGraphRow.Value_CH8 = dataCH8;
                                                                                    _dtResultRow.D_Num = dcNum;
                                                                                    _dtResultRow.Date = dcDate;
                                                                                    _dtResultRow.Time = dcTime;
                                                                                    _dtResultRow.CH1_Value = ch1_value;
                                                                                    _dtResultRow.CH1_Unit = ch1_unit;
                                                                                    _dtResultRow.CH2_Value = ch2_value;
                                                                                    _dtResultRow.CH2_Unit = ch2_unit;
                                                                                    _dtResultRow.CH3_Value = ch3_value;
                                                                                    _dtResultRow.CH3_Unit = ch3_unit;
                                                                                    _dtResultRow.CH4_Value = ch4_value;
                                                                                    _dtResultRow.CH4_Unit = ch4_unit;
                                                                                    _dtResultRow.CH5_Value = ch5_value;
                                                                                    _dtResultRow.CH5_Unit = ch5_unit;
                                                                                    _dtResultRow.CH6_Value = ch6_value;
                                                                                    _dtResultRow.CH6_Unit = ch6_unit;
                                                                                    _dtResultRow.CH7_Value = ch7_value;
                                                                                    _dtResultRow.CH7_Unit = ch7_unit;
                                                                                    _dtResultRow.CH8_Value = ch8_value;
                                                                                    _dtResultRow.CH8_Unit = ch8_unit;
                                                                                    // The list row is added before the graph row. Both
                                                                                    // tables grow together, one row each per sample.
                                                                                    this.mDsResult.dtResult.AdddtResultRow(_dtResultRow);
                                                                                    this.mDsGraph.dtGraph.AdddtGraphRow(_dtGraphRow);
                                                                                }
                                                                                catch (Exception ex)
                                                                                {
                                                                                    // The first failing sample stops the loop, and rows
                                                                                    // already added remain. The method then returns
                                                                                    // normally, so UpdateReport goes on to bind and show
                                                                                    // the partial data.
                                                                                    MessageBoxEx.Show(this, ex.Message, MessageBoxType.Error, MessageBoxButtons.OK);
                                                                                    return;
                                                                                }
                                                                            }
                                                                        }
                                                                    }
                                                                }
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }
        #endregion
        #endregion
    }
}
