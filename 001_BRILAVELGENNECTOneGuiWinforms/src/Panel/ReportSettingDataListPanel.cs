/*
 * A WinForms panel that edits one DisplayItemSettingList for the data-list report: how instruments
 * and channels are named, whether results are aggregated every 30 minutes or every hour, which
 * aggregate results are printed, min/max highlighting, and the number of columns. The constructor
 * builds the controls and then copies the settings into them with InitializeControl.
 * GetReportSettingsFromControls writes the control states back into that same settings object. It
 * then fills in layout values (column widths, page-break rows, text-length limits) from lookup
 * methods keyed on column count, orientation and interval. When the stored recording interval
 * equals 3600000, which the code treats as one hour, the panel blocks or flags the 30-minute
 * choice with an error icon and a tooltip.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using static BRILAVEL.GENNECT.Communication.AutoGenerateReport;
using BRILAVEL.GENNECT.One.Gui.Winforms.ColorDialog;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;
using BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    /// <summary>
    /// データ一覧のレポート項目設定
    /// </summary>
    public class ReportSettingDataListPanel : UserControl
    {
        #region コントロール

        /// <summary>
        /// Container that owns errorProvider1, so disposing it in Dispose also disposes the error
        /// provider.
        /// </summary>
        private IContainer components;
        private GroupBox groupBox5;
        private Label lblMinColor;
        private Label lblMaxColor;
        private CheckBox chkMaxHighlight;
        private CheckBox chkMinHighlight;
        private GroupBox groupBox4;
        private CheckBox chkSum;
        private CheckBox chkMinTime;
        private CheckBox chkMin;
        private CheckBox chkMaxTime;
        private CheckBox chkMax;
        private CheckBox chkAvg;
        private GroupBox groupBox3;
        private RadioButton rb1hour;
        private RadioButton rb30min;
        private GroupBox groupBox2;
        private RadioButton rbChNum;
        private CheckBox chkUserComment;
        private RadioButton rbChIDName;
        private RadioButton rbChDisplayName;
        private GroupBox groupBox1;
        private RadioButton rbInstrumentNum;
        private RadioButton rbModelSerial;
        private Label label1;
        private Label label2;
        /// <summary>
        /// Item indexes 0, 1 and 2 stand for 3, 6 and 9 columns; InitializeControl and
        /// GetReportSettingsFromControls both use this mapping.
        /// </summary>
        private System.Windows.Forms.ComboBox cbxColumnCount;
        /// <summary>
        /// Index 0 means Horizontal and index 1 means Vertical; the same mapping is used to load
        /// and to save.
        /// </summary>
        private System.Windows.Forms.ComboBox cbxPageOrientaion;
        /// <summary>
        /// ButtonCustomColor exchanges its colour with the settings as the ColorText string, for
        /// example "0000FF" as set in the designer.
        /// </summary>
        private ButtonCustomColor btnMinColor;
        private ButtonCustomColor btnMaxColor;
        /// <summary>
        /// Shows an icon on rb1hour while 30-minute aggregation is selected and the recording
        /// interval is one hour.
        /// </summary>
        private ErrorProvider errorProvider1;

        #endregion

        #region プロパティ

        /// <summary>
        /// 保持用の設定
        /// </summary>
        private DisplayItemSettingList originalDataList { get; set; }

        /// <summary>
        /// 各チャンネルの記録間隔
        /// </summary>
        private int Interval { get; set; }

        #region ツールチップ

        /// <summary>
        /// 記録間隔1時間の30分のツールチップ
        /// </summary>
        private CustomToolTipShownOnDisabled toolTipInterval30min = new CustomToolTipShownOnDisabled();

        #endregion

        #endregion

        #region コンストラクタ

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="setting">設定</param>
        /// <param name="interval">各チャンネルの記録間隔</param>
        public ReportSettingDataListPanel(DisplayItemSettingList setting, int interval)
        {
            // Must run first, because InitializeControl writes to the controls created here.
            InitializeComponent();
            // The object kept here is the one GetReportSettingsFromControls later writes into and
            // returns, so its fields that this panel does not edit come back with the values they
            // had when the panel was built.
            originalDataList = setting;
            // Must be assigned before InitializeControl, which compares Interval with 3600000 to
            // decide on the error icon and on disabling rb30min.
            Interval = interval;
            // Runs before Rb30min_CheckedChanged is attached, so the radio buttons it checks here
            // do not fire that handler; InitializeControl sets the error state itself.
            InitializeControl(setting);

            //デフォルト値はオフではないが未実装なので表示しない
            this.chkUserComment.Visible = false;
            this.label2.Visible = false;

            // Hidden, but InitializeControl still sets its index and GetReportSettingsFromControls
            // still reads it, so the stored orientation is carried through: Horizontal stays
            // Horizontal, and any other value comes back as Vertical.
            this.cbxPageOrientaion.Visible = false;

            //エラープロバイダのエラー表示を消す
            this.errorProvider1.BlinkStyle = ErrorBlinkStyle.NeverBlink;

            //記録間隔によって30分のイベントハンドラを作成する
            rb30min.CheckedChanged += new EventHandler(Rb30min_CheckedChanged);
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ReportSettingDataListPanel()
        {
        }

        #endregion

        #region アクション

        /// <summary>
        /// コントロールの初期化
        /// </summary>
        /// <param name="setting">設定</param>
        private void InitializeControl(DisplayItemSettingList setting)
        {
            #region 表記

            // Any value other than ModelSerial selects the instrument-number button.
            if (setting.InstrumentDisplayName == InstrumentDisplayNameType.ModelSerial)
            {
                //機種とシリアル
                this.rbModelSerial.Checked = true;
            }
            else
            {
                //計測器NO
                this.rbInstrumentNum.Checked = true;
            }

            #endregion

            #region チャンネル名

            // Any value that is neither ChannelDisplayName nor ChannelId falls through to the
            // channel-number button.
            if (setting.ChannelDisplayName == ChannelDisplayNameType.ChannelDisplayName)
            {
                //表示名
                this.rbChDisplayName.Checked = true;
            }
            else if (setting.ChannelDisplayName == ChannelDisplayNameType.ChannelId)
            {
                //チャンネルID名
                this.rbChIDName.Checked = true;
            }
            else
            {
                //ch番号
                this.rbChNum.Checked = true;
            }

            //デフォルト値はオフではないが未実装なので表示しない
            this.chkUserComment.Checked = setting.IsGivePriorityToEditDisplayName;

            #endregion

            #region 集計間隔

            // The error state is set here directly, because the CheckedChanged handler is not
            // attached yet.
            if (setting.AggrInterval == AggrIntervalType.Interval30min)
            {
                // A saved 30-minute setting is shown as it is, even with a one-hour recording
                // interval; the conflict is only flagged, and rb30min stays enabled so the user
                // can switch away.
                this.rb30min.Checked = true;
                //記録間隔が1時間だったらエラー表示
                if(Interval == 3600000)
                {
                    this.errorProvider1.SetError(rb1hour, Resources.Txt_ErrorProvider_LoggingInterval1hour_Invalid);
                }
                else
                {
                    this.errorProvider1.Clear();
                }
            }
            else
            {
                // The designer already checks rb1hour by default; it is set again so this branch
                // never depends on that default.
                this.rb1hour.Checked = true;
                if(Interval == 3600000)
                {
                    // With one-hour recording and 1-hour aggregation, the 30-minute option cannot
                    // be picked at all; the tooltip is attached to the disabled button to give the
                    // reason.
                    this.rb30min.Enabled = false;
                    toolTipInterval30min.SetToolTip(rb30min, Resources.Txt_ToolTip_LoggingInterval1hour_Invalid);
                    this.errorProvider1.Clear();
                }
            }

            #endregion

            #region 出力項目

            // Turns the flag value into the six result checkboxes.
            SetDisplayItemControl(setting.ResultDisplayItem);

            #endregion

            #region 表示

            // These overwrite the designer defaults, which check both highlight boxes.
            this.chkMaxHighlight.Checked = setting.IsHighlightMax;
            this.chkMinHighlight.Checked = setting.IsHighlightMin;

            // Colours are passed through as the text form that ButtonCustomColor uses, without
            // conversion here.
            this.btnMaxColor.ColorText = setting.HighlightMaxColor;
            this.btnMinColor.ColorText = setting.HighlightMinColor;

            #endregion

            #region 更に表示

            // A column count other than 3, 6 or 9 leaves the combo box without a selection (index
            // -1); GetReportSettingsFromControls then saves it as 9.
            switch (setting.ColumnCount)
            {
                case 3:
                    this.cbxColumnCount.SelectedIndex = 0;
                    break;
                case 6:
                    this.cbxColumnCount.SelectedIndex = 1;
                    break;
                case 9:
                    this.cbxColumnCount.SelectedIndex = 2;
                    break;
                default:
                    break;
            }

            //デフォルト値以外表示しない
            if (setting.dataListPageOrientation == ReportPageOrientation.Horizontal)
            {
                // Horizontal maps to index 0 and any other value maps to index 1, matching the
                // read-back in GetReportSettingsFromControls.
                this.cbxPageOrientaion.SelectedIndex = 0;
            }
            else
            {
                this.cbxPageOrientaion.SelectedIndex = 1;
            }

            #endregion
        }

        /// <summary>
        /// コントロールから設定を取得する
        /// </summary>
        /// <returns></returns>
        public DisplayItemSettingList GetReportSettingsFromControls()
        {
            //引き継ぎがあるものは保持する
            var savedata = originalDataList;

            #region 表記

            // savedata is the object stored by the constructor, not a fresh instance. Each edited
            // field is assigned from the controls, and any field not touched here keeps its
            // constructor-time value. Calling the method again rewrites the same fields from the
            // current control states.
            if (rbModelSerial.Checked)
            {
                //機種とシリアル
                savedata.InstrumentDisplayName = InstrumentDisplayNameType.ModelSerial;
            }
            else
            {
                //計測器NO
                savedata.InstrumentDisplayName = InstrumentDisplayNameType.InstrumentNumber;
            }

            #endregion

            #region チャンネル名

            // Channel number is the fallback when neither of the other two buttons is checked.
            if (rbChDisplayName.Checked)
            {
                //表示名
                savedata.ChannelDisplayName = ChannelDisplayNameType.ChannelDisplayName;
            }
            else if (rbChIDName.Checked)
            {
                //チャンネルID名
                savedata.ChannelDisplayName = ChannelDisplayNameType.ChannelId;
            }
            else
            {
                //ch番号
                savedata.ChannelDisplayName = ChannelDisplayNameType.ChannelNum;
            }

            //デフォルト値以外表示しない
            savedata.IsGivePriorityToEditDisplayName = chkUserComment.Checked;

            #endregion

            #region 集計間隔

            // rb30min and rb1hour share groupBox3, so "not 30 minutes" is saved as 1 hour.
            if (rb30min.Checked)
            {
                savedata.AggrInterval = AggrIntervalType.Interval30min;
            }
            else
            {
                savedata.AggrInterval = AggrIntervalType.Interval1hour;
            }

            #endregion

            #region 出力項目

            // The previous flags are passed in but thrown away; the result is rebuilt from the
            // checkboxes alone.
            savedata.ResultDisplayItem = GetDisplayItemFromControl(savedata.ResultDisplayItem);

            #endregion

            #region 表示

            // The highlight flags and colours are saved independently, so a colour is kept even
            // while its highlight is switched off.
            savedata.IsHighlightMax = chkMaxHighlight.Checked;
            savedata.IsHighlightMin = chkMinHighlight.Checked;

            savedata.HighlightMaxColor = btnMaxColor.ColorText;
            savedata.HighlightMinColor = btnMinColor.ColorText;

            #endregion

            #region 更に表示


            //列数
            if (cbxColumnCount.SelectedIndex == 0)
            {
                // Index 0 means 3 columns, the reverse of the mapping used in InitializeControl.
                savedata.ColumnCount = 3;
            }
            else if (cbxColumnCount.SelectedIndex == 1)
            {
                savedata.ColumnCount = 6;
            }
            else
            {
                // Index 2 and also index -1 (no selection, left when the loaded count was not 3, 6
                // or 9) both save as 9 columns.
                savedata.ColumnCount = 9;
            }

            //デフォルト値以外表示しない
            if (cbxPageOrientaion.SelectedIndex == 0)
            {
                // Index 0 saves as Horizontal; index 1 or no selection saves as Vertical.
                savedata.dataListPageOrientation = ReportPageOrientation.Horizontal;
            }
            else
            {
                savedata.dataListPageOrientation = ReportPageOrientation.Vertical;
            }

            //ページ数によって変わる値
            //列幅
            savedata.ColumnWidth = GetColumnWidth(savedata.ColumnCount);
            //改ページ行数
            savedata.PageBreakLine = GetPageBreakLine(savedata.dataListPageOrientation, savedata.AggrInterval);
            //チャンネル名文字列制限
            savedata.ChannelLetterLimit = GetChannelLeterLimit(savedata.ColumnCount, savedata.dataListPageOrientation, savedata.AggrInterval);
            //単位名文字列制限
            savedata.UnitLetterLimit = GetUnitLeterLimit(savedata.ColumnCount, savedata.dataListPageOrientation, savedata.AggrInterval);
            //デマンドリスト列幅
            savedata.DemandListColumnWidth = GetDemandListColumnWidth(savedata.ColumnCount);

            #endregion

            // The derived layout values were computed after ColumnCount, orientation and
            // AggrInterval were stored, because each lookup reads those fields from savedata. For
            // example, 6 columns, Horizontal and 1 hour give column width 12.65, page break 0,
            // channel limit 75, unit limit 30 and demand-list width 10.
            return savedata;
        }

        #endregion

        #region イベントハンドラ

        /// <summary>
        /// 記録間隔によるイベントハンドラ
        /// 30分のラジオボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Rb30min_CheckedChanged(object sender, EventArgs e)
        {
            //30分に設定したときに記録間隔が1時間
            if (rb30min.Checked && Interval == 3600000)
            {
                // Choosing 30 minutes while recording hourly places the error icon on rb1hour.
                this.errorProvider1.SetError(rb1hour, Resources.Txt_ErrorProvider_LoggingInterval1hour_Invalid);
            }
            //30分を解除したときに記録間隔が1時間
            else if (rb1hour.Checked && Interval == 3600000)
            {
                // Clear removes every error on the provider, not only the one on rb1hour. This
                // branch runs when rb30min turns off and rb1hour is the checked button.
                this.errorProvider1.Clear();
            }
        }

        #endregion

        #region チャンネル集計結果出力項目チェックボックス制御

        /// <summary>
        /// チャンネル集計結果出力項目制御
        /// </summary>
        /// <param name="a">集計結果設定</param>
        private void SetDisplayItemControl(AggrResultDispayItem a)
        {
            #region 平均

            // Each flag is tested separately with HasFlag, and every checkbox is set both on and
            // off. This overrides the designer default, which leaves all six checked; for example,
            // Avg|Sum checks only chkAvg and chkSum.
            if (a.HasFlag(AggrResultDispayItem.Avg))
            {
                this.chkAvg.Checked = true;
            }
            else
            {
                this.chkAvg.Checked = false;
            }

            #endregion

            #region 最大値

            if (a.HasFlag(AggrResultDispayItem.Max))
            {
                this.chkMax.Checked = true;
            }
            else
            {
                this.chkMax.Checked = false;
            }

            #endregion

            #region 最大値発生時刻

            if (a.HasFlag(AggrResultDispayItem.MaxTime))
            {
                this.chkMaxTime.Checked = true;
            }
            else
            {
                this.chkMaxTime.Checked = false;
            }

            #endregion

            #region 最小値

            if (a.HasFlag(AggrResultDispayItem.Min))
            {
                this.chkMin.Checked = true;
            }
            else
            {
                this.chkMin.Checked = false;
            }

            #endregion

            #region 最小値発生時刻

            if (a.HasFlag(AggrResultDispayItem.MinTime))
            {
                this.chkMinTime.Checked = true;
            }
            else
            {
                this.chkMinTime.Checked = false;
            }

            #endregion

            #region 積算

            // After this block, all six checkboxes match the flag value exactly.
            if (a.HasFlag(AggrResultDispayItem.Sum))
            {
                this.chkSum.Checked = true;
            }
            else
            {
                this.chkSum.Checked = false;
            }

            #endregion
        }

        /// <summary>
        /// チャンネル集計結果出力項目取得
        /// </summary>
        /// <param name="a">集計結果設定</param>
        /// <returns></returns>
        private AggrResultDispayItem GetDisplayItemFromControl(AggrResultDispayItem a)
        {
            // The parameter's incoming value is replaced with None, so items whose box is
            // unchecked drop out of the result.
            a = AggrResultDispayItem.None;

            #region 平均

            if (chkAvg.Checked)
            {
                //設定に加える
                a |= AggrResultDispayItem.Avg;
            }

            #endregion

            #region 最大値

            if (chkMax.Checked)
            {
                //設定に加える
                a |= AggrResultDispayItem.Max;
            }

            #endregion

            #region 最大値発生時刻

            if (chkMaxTime.Checked)
            {
                //設定に加える
                a |= AggrResultDispayItem.MaxTime;
            }

            #endregion

            #region 最小値

            if (chkMin.Checked)
            {
                //設定に加える
                a |= AggrResultDispayItem.Min;
            }

            #endregion

            #region 最小値発生時刻

            if (chkMinTime.Checked)
            {
                //設定に加える
                a |= AggrResultDispayItem.MinTime;
            }

            #endregion

            #region 積算

            if (chkSum.Checked)
            {
                //設定に加える
                a |= AggrResultDispayItem.Sum;
            }

            #endregion

            // For example, only chkMax and chkMaxTime checked returns Max|MaxTime.
            return a;
        }

        #endregion

        #region 設定値取得用

        /// <summary>
        /// 列幅取得
        /// </summary>
        /// <param name="columnCount">列</param>
        /// <returns></returns>
        private double GetColumnWidth(int columnCount)
        {
            //列，[PDF用列幅，CSV用列幅]
            //3,[縦25.3, 横25.3]
            //6,[縦12.65, 横12.65]
            //9,[縦8.43, 横8.43]

            double returnnum;

            // The width times the column count stays about 75.9 (25.3×3, 12.65×6, 8.43×9). Any
            // other count gets the 9-column width.
            switch (columnCount)
            {
                case 3:
                    returnnum = 25.3;
                    break;
                case 6:
                    returnnum = 12.65;
                    break;
                case 9:
                    returnnum = 8.43;
                    break;
                default:
                    returnnum = 8.43;
                    break;
            }

            return returnnum;
        }

        /// <summary>
        /// デマンドリスト列幅取得
        /// </summary>
        /// <param name="columnCount">集計結果設定</param>
        /// <returns></returns>
        private double GetDemandListColumnWidth(int columnCount)
        {
            //項目数，列幅
            //3,20
            //6,10
            //9,6.66

            double returnnum;

            // The width times the column count is about 60 (20×3, 10×6, 6.66×9). Counts other than
            // 3 or 6 get 6.66.
            switch (columnCount)
            {
                case 3:
                    returnnum = 20;
                    break;
                case 6:
                    returnnum = 10;
                    break;
                case 9:
                    returnnum = 6.66;
                    break;
                default:
                    returnnum = 6.66;
                    break;
            }

            return returnnum;
        }

        /// <summary>
        /// 改ページ行数
        /// </summary>
        /// <param name="orientation">出力方向</param>
        /// <param name="intervalType">集計する間隔</param>
        /// <returns></returns>
        private int GetPageBreakLine(ReportPageOrientation orientation, AggrIntervalType intervalType)
        {
            //_orientation_intervalType,_値
            //_Vertical_Interval30min,24
            //_Vertical_Interval1hour,24
            //_Horizontal_Interval30min,24
            //_Horizontal_Interval1hour,0

            int returnnum;

            //縦またはデマンドが30分
            if (intervalType == AggrIntervalType.Interval30min || orientation == ReportPageOrientation.Vertical)
            {
                // Only Horizontal combined with 1-hour aggregation gives 0. Every other pair, for
                // example Vertical with 1 hour, gives 24.
                returnnum = 24;
            }
            else
            {
                //横かつ日毎は改ページしない
                returnnum = 0;
            }

            return returnnum;
        }

        /// <summary>
        /// チャンネル名文字列制限
        /// </summary>
        /// <param name="columnCount">集計結果設定</param>
        /// <param name="pageOrientation">出力方向</param>
        /// <param name="intervalType">集計する間隔</param>
        /// <returns></returns>
        private int GetChannelLeterLimit(int columnCount, ReportPageOrientation pageOrientation, AggrIntervalType intervalType)
        {
            //CSVと30分は変わらない

            //_orientation_intervalType_列,制限
            //_Vertical_Interval30min_3,150
            //_Vertical_Interval30min_6,75
            //_Vertical_Interval30min_9,50
            //_Horizontal_Interval30min_3,150
            //_Horizontal_Interval30min_6,75
            //_Horizontal_Interval30min_9,50
            //_Vertical_Interval1hour_3,150
            //_Vertical_Interval1hour_6,75
            //_Vertical_Interval1hour_9,50
            //_Horizontal_Interval1hour_3,150
            //_Horizontal_Interval1hour_6,75
            //_Horizontal_Interval1hour_9,50

            //全項目のアルファベット最大数

            int returnnum = 50;

            //日間
            if (intervalType == AggrIntervalType.Interval1hour)
            {
                // Both interval branches use the same table, and pageOrientation is never read.
                // The limit times the column count is always 450 (150×3, 75×6, 50×9). A count
                // other than 3, 6 or 9 keeps the starting value of 50.
                switch (columnCount)
                {
                    case 3:
                        returnnum = 150;
                        break;
                    case 6:
                        returnnum = 75;
                        break;
                    case 9:
                        returnnum = 50;
                        break;
                    default:
                        break;
                }
            }
            else
            {
                //月間
                switch (columnCount)
                {
                    case 3:
                        returnnum = 150;
                        break;
                    case 6:
                        returnnum = 75;
                        break;
                    case 9:
                        returnnum = 50;
                        break;
                    default:
                        break;
                }
            }

            return returnnum;
        }


        /// <summary>
        /// 単位名文字列制限
        /// </summary>
        /// <param name="columnCount">列</param>
        /// <param name="pageOrientation">出力方向</param>
        /// <param name="intervalType">集計する間隔</param>
        /// <returns></returns>
        private int GetUnitLeterLimit(int columnCount, ReportPageOrientation pageOrientation, AggrIntervalType intervalType)
        {
            //縦と横は変わらないらしい

            //_orientation_intervalType__列,制限
            //_Vertical_Interval30min_3,30
            //_Vertical_Interval30min_6,30
            //_Vertical_Interval30min_9,30
            //_Horizontal_Interval30min_3,30
            //_Horizontal_Interval30min_6,30
            //_Horizontal_Interval30min_9,30
            //_Vertical_Interval1hour_3,30
            //_Vertical_Interval1hour_6,30
            //_Vertical_Interval1hour_9,30
            //_Horizontal_Interval1hour_3,30
            //_Horizontal_Interval1hour_6,30
            //_Horizontal_Interval1hour_9,30

            //全項目のアルファベット最大数

            int returnnum = 30;

            //日間
            if (intervalType == AggrIntervalType.Interval1hour)
            {
                // Every case in both branches, including the default, returns 30, so the arguments
                // do not change the result.
                switch (columnCount)
                {
                    case 3:
                        returnnum = 30;
                        break;
                    case 6:
                        returnnum = 30;
                        break;
                    case 9:
                        returnnum = 30;
                        break;
                    default:
                        break;
                }
            }
            else
            {
                //月間
                switch (columnCount)
                {
                    case 3:
                        returnnum = 30;
                        break;
                    case 6:
                        returnnum = 30;
                        break;
                    case 9:
                        returnnum = 30;
                        break;
                    default:
                        break;
                }
            }

            return returnnum;
        }

        #endregion

        #region デザイナー

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true</param>
        protected override void Dispose(bool disposing)
        {
            // components is null only if InitializeComponent never ran; disposing it releases
            // errorProvider1.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // The base call still runs when disposing is false or components is null.
            base.Dispose(disposing);
        }

        /// <summary>
        /// コントロールの生成と配置
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(ReportSettingDataListPanel));
            this.groupBox5 = new GroupBox();
            this.btnMinColor = new ButtonCustomColor();
            this.btnMaxColor = new ButtonCustomColor();
            this.lblMinColor = new Label();
            this.lblMaxColor = new Label();
            this.chkMaxHighlight = new CheckBox();
            this.chkMinHighlight = new CheckBox();
            this.groupBox4 = new GroupBox();
            this.chkSum = new CheckBox();
            this.chkMinTime = new CheckBox();
            this.chkMin = new CheckBox();
            this.chkMaxTime = new CheckBox();
            this.chkMax = new CheckBox();
            this.chkAvg = new CheckBox();
            this.groupBox3 = new GroupBox();
            this.rb1hour = new RadioButton();
            this.rb30min = new RadioButton();
            this.groupBox2 = new GroupBox();
            this.rbChNum = new RadioButton();
            this.chkUserComment = new CheckBox();
            this.rbChIDName = new RadioButton();
            this.rbChDisplayName = new RadioButton();
            this.groupBox1 = new GroupBox();
            this.rbInstrumentNum = new RadioButton();
            this.rbModelSerial = new RadioButton();
            this.label1 = new Label();
            this.label2 = new Label();
            this.cbxColumnCount = new System.Windows.Forms.ComboBox();
            this.cbxPageOrientaion = new System.Windows.Forms.ComboBox();
            this.errorProvider1 = new ErrorProvider(this.components);
            this.groupBox5.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((ISupportInitialize)(this.errorProvider1)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox5
            // 
            resources.ApplyResources(this.groupBox5, "groupBox5");
            this.groupBox5.Controls.Add(this.btnMinColor);
            this.groupBox5.Controls.Add(this.btnMaxColor);
            this.groupBox5.Controls.Add(this.lblMinColor);
            this.groupBox5.Controls.Add(this.lblMaxColor);
            this.groupBox5.Controls.Add(this.chkMaxHighlight);
            this.groupBox5.Controls.Add(this.chkMinHighlight);
            this.errorProvider1.SetError(this.groupBox5, resources.GetString("groupBox5.Error"));
            this.errorProvider1.SetIconAlignment(this.groupBox5, ((ErrorIconAlignment)(resources.GetObject("groupBox5.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.groupBox5, ((int)(resources.GetObject("groupBox5.IconPadding"))));
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.TabStop = false;
            // 
            // btnMinColor
            // 
            resources.ApplyResources(this.btnMinColor, "btnMinColor");
            this.btnMinColor.Automatic = "Automatic";
            this.btnMinColor.Color = Color.FromArgb(0, 0, 255);
            this.btnMinColor.ColorText = "0000FF";
            this.errorProvider1.SetError(this.btnMinColor, resources.GetString("btnMinColor.Error"));
            this.errorProvider1.SetIconAlignment(this.btnMinColor, ((ErrorIconAlignment)(resources.GetObject("btnMinColor.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.btnMinColor, ((int)(resources.GetObject("btnMinColor.IconPadding"))));
            this.btnMinColor.MoreColors = "Other color";
            this.btnMinColor.Name = "btnMinColor";
            this.btnMinColor.UseVisualStyleBackColor = true;
            // 
            // btnMaxColor
            // 
            resources.ApplyResources(this.btnMaxColor, "btnMaxColor");
            this.btnMaxColor.Automatic = "Automatic";
            this.btnMaxColor.Color = Color.FromArgb(255, 0, 0);
            this.btnMaxColor.ColorText = "FF0000";
            this.errorProvider1.SetError(this.btnMaxColor, resources.GetString("btnMaxColor.Error"));
            this.errorProvider1.SetIconAlignment(this.btnMaxColor, ((ErrorIconAlignment)(resources.GetObject("btnMaxColor.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.btnMaxColor, ((int)(resources.GetObject("btnMaxColor.IconPadding"))));
            this.btnMaxColor.MoreColors = "Other color";
            this.btnMaxColor.Name = "btnMaxColor";
            this.btnMaxColor.UseVisualStyleBackColor = true;
            // 
            // lblMinColor
            // 
            resources.ApplyResources(this.lblMinColor, "lblMinColor");
            this.errorProvider1.SetError(this.lblMinColor, resources.GetString("lblMinColor.Error"));
            this.errorProvider1.SetIconAlignment(this.lblMinColor, ((ErrorIconAlignment)(resources.GetObject("lblMinColor.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.lblMinColor, ((int)(resources.GetObject("lblMinColor.IconPadding"))));
            this.lblMinColor.Name = "lblMinColor";
            // 
            // lblMaxColor
            // 
            resources.ApplyResources(this.lblMaxColor, "lblMaxColor");
            this.errorProvider1.SetError(this.lblMaxColor, resources.GetString("lblMaxColor.Error"));
            this.errorProvider1.SetIconAlignment(this.lblMaxColor, ((ErrorIconAlignment)(resources.GetObject("lblMaxColor.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.lblMaxColor, ((int)(resources.GetObject("lblMaxColor.IconPadding"))));
            this.lblMaxColor.Name = "lblMaxColor";
            // 
            // chkMaxHighlight
            // 
            resources.ApplyResources(this.chkMaxHighlight, "chkMaxHighlight");
            this.chkMaxHighlight.Checked = true;
            this.chkMaxHighlight.CheckState = CheckState.Checked;
            this.errorProvider1.SetError(this.chkMaxHighlight, resources.GetString("chkMaxHighlight.Error"));
            this.errorProvider1.SetIconAlignment(this.chkMaxHighlight, ((ErrorIconAlignment)(resources.GetObject("chkMaxHighlight.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.chkMaxHighlight, ((int)(resources.GetObject("chkMaxHighlight.IconPadding"))));
            this.chkMaxHighlight.Name = "chkMaxHighlight";
            this.chkMaxHighlight.UseVisualStyleBackColor = true;
            // 
            // chkMinHighlight
            // 
            resources.ApplyResources(this.chkMinHighlight, "chkMinHighlight");
            this.chkMinHighlight.Checked = true;
            this.chkMinHighlight.CheckState = CheckState.Checked;
            this.errorProvider1.SetError(this.chkMinHighlight, resources.GetString("chkMinHighlight.Error"));
            this.errorProvider1.SetIconAlignment(this.chkMinHighlight, ((ErrorIconAlignment)(resources.GetObject("chkMinHighlight.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.chkMinHighlight, ((int)(resources.GetObject("chkMinHighlight.IconPadding"))));
            this.chkMinHighlight.Name = "chkMinHighlight";
            this.chkMinHighlight.UseVisualStyleBackColor = true;
            // 
            // groupBox4
            // 
            resources.ApplyResources(this.groupBox4, "groupBox4");
            this.groupBox4.Controls.Add(this.chkSum);
            this.groupBox4.Controls.Add(this.chkMinTime);
            this.groupBox4.Controls.Add(this.chkMin);
            this.groupBox4.Controls.Add(this.chkMaxTime);
            this.groupBox4.Controls.Add(this.chkMax);
            this.groupBox4.Controls.Add(this.chkAvg);
            this.errorProvider1.SetError(this.groupBox4, resources.GetString("groupBox4.Error"));
            this.errorProvider1.SetIconAlignment(this.groupBox4, ((ErrorIconAlignment)(resources.GetObject("groupBox4.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.groupBox4, ((int)(resources.GetObject("groupBox4.IconPadding"))));
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.TabStop = false;
            // 
            // chkSum
            // 
            resources.ApplyResources(this.chkSum, "chkSum");
            this.chkSum.Checked = true;
            this.chkSum.CheckState = CheckState.Checked;
            this.errorProvider1.SetError(this.chkSum, resources.GetString("chkSum.Error"));
            this.errorProvider1.SetIconAlignment(this.chkSum, ((ErrorIconAlignment)(resources.GetObject("chkSum.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.chkSum, ((int)(resources.GetObject("chkSum.IconPadding"))));
            this.chkSum.Name = "chkSum";
            this.chkSum.UseVisualStyleBackColor = true;
            // 
            // chkMinTime
            // 
            resources.ApplyResources(this.chkMinTime, "chkMinTime");
            this.chkMinTime.Checked = true;
            this.chkMinTime.CheckState = CheckState.Checked;
            this.errorProvider1.SetError(this.chkMinTime, resources.GetString("chkMinTime.Error"));
            this.errorProvider1.SetIconAlignment(this.chkMinTime, ((ErrorIconAlignment)(resources.GetObject("chkMinTime.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.chkMinTime, ((int)(resources.GetObject("chkMinTime.IconPadding"))));
            this.chkMinTime.Name = "chkMinTime";
            this.chkMinTime.UseVisualStyleBackColor = true;
            // 
            // chkMin
            // 
            resources.ApplyResources(this.chkMin, "chkMin");
            this.chkMin.Checked = true;
            this.chkMin.CheckState = CheckState.Checked;
            this.errorProvider1.SetError(this.chkMin, resources.GetString("chkMin.Error"));
            this.errorProvider1.SetIconAlignment(this.chkMin, ((ErrorIconAlignment)(resources.GetObject("chkMin.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.chkMin, ((int)(resources.GetObject("chkMin.IconPadding"))));
            this.chkMin.Name = "chkMin";
            this.chkMin.UseVisualStyleBackColor = true;
            // 
            // chkMaxTime
            // 
            resources.ApplyResources(this.chkMaxTime, "chkMaxTime");
            this.chkMaxTime.Checked = true;
            this.chkMaxTime.CheckState = CheckState.Checked;
            this.errorProvider1.SetError(this.chkMaxTime, resources.GetString("chkMaxTime.Error"));
            this.errorProvider1.SetIconAlignment(this.chkMaxTime, ((ErrorIconAlignment)(resources.GetObject("chkMaxTime.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.chkMaxTime, ((int)(resources.GetObject("chkMaxTime.IconPadding"))));
            this.chkMaxTime.Name = "chkMaxTime";
            this.chkMaxTime.UseVisualStyleBackColor = true;
            // 
            // chkMax
            // 
            resources.ApplyResources(this.chkMax, "chkMax");
            this.chkMax.Checked = true;
            this.chkMax.CheckState = CheckState.Checked;
            this.errorProvider1.SetError(this.chkMax, resources.GetString("chkMax.Error"));
            this.errorProvider1.SetIconAlignment(this.chkMax, ((ErrorIconAlignment)(resources.GetObject("chkMax.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.chkMax, ((int)(resources.GetObject("chkMax.IconPadding"))));
            this.chkMax.Name = "chkMax";
            this.chkMax.UseVisualStyleBackColor = true;
            // 
            // chkAvg
            // 
            resources.ApplyResources(this.chkAvg, "chkAvg");
            this.chkAvg.Checked = true;
            this.chkAvg.CheckState = CheckState.Checked;
            this.errorProvider1.SetError(this.chkAvg, resources.GetString("chkAvg.Error"));
            this.errorProvider1.SetIconAlignment(this.chkAvg, ((ErrorIconAlignment)(resources.GetObject("chkAvg.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.chkAvg, ((int)(resources.GetObject("chkAvg.IconPadding"))));
            this.chkAvg.Name = "chkAvg";
            this.chkAvg.UseVisualStyleBackColor = true;
            // 
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Controls.Add(this.rb1hour);
            this.groupBox3.Controls.Add(this.rb30min);
            this.errorProvider1.SetError(this.groupBox3, resources.GetString("groupBox3.Error"));
            this.errorProvider1.SetIconAlignment(this.groupBox3, ((ErrorIconAlignment)(resources.GetObject("groupBox3.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.groupBox3, ((int)(resources.GetObject("groupBox3.IconPadding"))));
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // rb1hour
            // 
            resources.ApplyResources(this.rb1hour, "rb1hour");
            this.rb1hour.Checked = true;
            this.errorProvider1.SetError(this.rb1hour, resources.GetString("rb1hour.Error"));
            this.errorProvider1.SetIconAlignment(this.rb1hour, ((ErrorIconAlignment)(resources.GetObject("rb1hour.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.rb1hour, ((int)(resources.GetObject("rb1hour.IconPadding"))));
            this.rb1hour.Name = "rb1hour";
            this.rb1hour.TabStop = true;
            this.rb1hour.UseVisualStyleBackColor = true;
            // 
            // rb30min
            // 
            resources.ApplyResources(this.rb30min, "rb30min");
            this.errorProvider1.SetError(this.rb30min, resources.GetString("rb30min.Error"));
            this.errorProvider1.SetIconAlignment(this.rb30min, ((ErrorIconAlignment)(resources.GetObject("rb30min.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.rb30min, ((int)(resources.GetObject("rb30min.IconPadding"))));
            this.rb30min.Name = "rb30min";
            this.rb30min.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.rbChNum);
            this.groupBox2.Controls.Add(this.chkUserComment);
            this.groupBox2.Controls.Add(this.rbChIDName);
            this.groupBox2.Controls.Add(this.rbChDisplayName);
            this.errorProvider1.SetError(this.groupBox2, resources.GetString("groupBox2.Error"));
            this.errorProvider1.SetIconAlignment(this.groupBox2, ((ErrorIconAlignment)(resources.GetObject("groupBox2.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.groupBox2, ((int)(resources.GetObject("groupBox2.IconPadding"))));
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // rbChNum
            // 
            resources.ApplyResources(this.rbChNum, "rbChNum");
            this.errorProvider1.SetError(this.rbChNum, resources.GetString("rbChNum.Error"));
            this.errorProvider1.SetIconAlignment(this.rbChNum, ((ErrorIconAlignment)(resources.GetObject("rbChNum.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.rbChNum, ((int)(resources.GetObject("rbChNum.IconPadding"))));
            this.rbChNum.Name = "rbChNum";
            this.rbChNum.TabStop = true;
            this.rbChNum.UseVisualStyleBackColor = true;
            // 
            // chkUserComment
            // 
            resources.ApplyResources(this.chkUserComment, "chkUserComment");
            this.chkUserComment.Checked = true;
            this.chkUserComment.CheckState = CheckState.Checked;
            this.errorProvider1.SetError(this.chkUserComment, resources.GetString("chkUserComment.Error"));
            this.errorProvider1.SetIconAlignment(this.chkUserComment, ((ErrorIconAlignment)(resources.GetObject("chkUserComment.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.chkUserComment, ((int)(resources.GetObject("chkUserComment.IconPadding"))));
            this.chkUserComment.Name = "chkUserComment";
            this.chkUserComment.UseVisualStyleBackColor = true;
            // 
            // rbChIDName
            // 
            resources.ApplyResources(this.rbChIDName, "rbChIDName");
            this.rbChIDName.Checked = true;
            this.errorProvider1.SetError(this.rbChIDName, resources.GetString("rbChIDName.Error"));
            this.errorProvider1.SetIconAlignment(this.rbChIDName, ((ErrorIconAlignment)(resources.GetObject("rbChIDName.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.rbChIDName, ((int)(resources.GetObject("rbChIDName.IconPadding"))));
            this.rbChIDName.Name = "rbChIDName";
            this.rbChIDName.TabStop = true;
            this.rbChIDName.UseVisualStyleBackColor = true;
            // 
            // rbChDisplayName
            // 
            resources.ApplyResources(this.rbChDisplayName, "rbChDisplayName");
            this.errorProvider1.SetError(this.rbChDisplayName, resources.GetString("rbChDisplayName.Error"));
            this.errorProvider1.SetIconAlignment(this.rbChDisplayName, ((ErrorIconAlignment)(resources.GetObject("rbChDisplayName.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.rbChDisplayName, ((int)(resources.GetObject("rbChDisplayName.IconPadding"))));
            this.rbChDisplayName.Name = "rbChDisplayName";
            this.rbChDisplayName.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.rbInstrumentNum);
            this.groupBox1.Controls.Add(this.rbModelSerial);
            this.errorProvider1.SetError(this.groupBox1, resources.GetString("groupBox1.Error"));
            this.errorProvider1.SetIconAlignment(this.groupBox1, ((ErrorIconAlignment)(resources.GetObject("groupBox1.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.groupBox1, ((int)(resources.GetObject("groupBox1.IconPadding"))));
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // rbInstrumentNum
            // 
            resources.ApplyResources(this.rbInstrumentNum, "rbInstrumentNum");
            this.errorProvider1.SetError(this.rbInstrumentNum, resources.GetString("rbInstrumentNum.Error"));
            this.errorProvider1.SetIconAlignment(this.rbInstrumentNum, ((ErrorIconAlignment)(resources.GetObject("rbInstrumentNum.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.rbInstrumentNum, ((int)(resources.GetObject("rbInstrumentNum.IconPadding"))));
            this.rbInstrumentNum.Name = "rbInstrumentNum";
            this.rbInstrumentNum.UseVisualStyleBackColor = true;
            // 
            // rbModelSerial
            // 
            resources.ApplyResources(this.rbModelSerial, "rbModelSerial");
            this.rbModelSerial.Checked = true;
            this.errorProvider1.SetError(this.rbModelSerial, resources.GetString("rbModelSerial.Error"));
            this.errorProvider1.SetIconAlignment(this.rbModelSerial, ((ErrorIconAlignment)(resources.GetObject("rbModelSerial.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.rbModelSerial, ((int)(resources.GetObject("rbModelSerial.IconPadding"))));
            this.rbModelSerial.Name = "rbModelSerial";
            this.rbModelSerial.TabStop = true;
            this.rbModelSerial.UseVisualStyleBackColor = true;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.errorProvider1.SetError(this.label1, resources.GetString("label1.Error"));
            this.errorProvider1.SetIconAlignment(this.label1, ((ErrorIconAlignment)(resources.GetObject("label1.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.label1, ((int)(resources.GetObject("label1.IconPadding"))));
            this.label1.Name = "label1";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.errorProvider1.SetError(this.label2, resources.GetString("label2.Error"));
            this.errorProvider1.SetIconAlignment(this.label2, ((ErrorIconAlignment)(resources.GetObject("label2.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.label2, ((int)(resources.GetObject("label2.IconPadding"))));
            this.label2.Name = "label2";
            // 
            // cbxColumnCount
            // 
            resources.ApplyResources(this.cbxColumnCount, "cbxColumnCount");
            this.cbxColumnCount.DropDownStyle = ComboBoxStyle.DropDownList;
            this.errorProvider1.SetError(this.cbxColumnCount, resources.GetString("cbxColumnCount.Error"));
            this.cbxColumnCount.FormattingEnabled = true;
            this.errorProvider1.SetIconAlignment(this.cbxColumnCount, ((ErrorIconAlignment)(resources.GetObject("cbxColumnCount.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.cbxColumnCount, ((int)(resources.GetObject("cbxColumnCount.IconPadding"))));
            this.cbxColumnCount.Items.AddRange(new object[] {
            resources.GetString("cbxColumnCount.Items"),
            resources.GetString("cbxColumnCount.Items1"),
            resources.GetString("cbxColumnCount.Items2")});
            this.cbxColumnCount.Name = "cbxColumnCount";
            // 
            // cbxPageOrientaion
            // 
            resources.ApplyResources(this.cbxPageOrientaion, "cbxPageOrientaion");
            this.cbxPageOrientaion.DropDownStyle = ComboBoxStyle.DropDownList;
            this.errorProvider1.SetError(this.cbxPageOrientaion, resources.GetString("cbxPageOrientaion.Error"));
            this.cbxPageOrientaion.FormattingEnabled = true;
            this.errorProvider1.SetIconAlignment(this.cbxPageOrientaion, ((ErrorIconAlignment)(resources.GetObject("cbxPageOrientaion.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this.cbxPageOrientaion, ((int)(resources.GetObject("cbxPageOrientaion.IconPadding"))));
            this.cbxPageOrientaion.Items.AddRange(new object[] {
            resources.GetString("cbxPageOrientaion.Items"),
            resources.GetString("cbxPageOrientaion.Items1")});
            this.cbxPageOrientaion.Name = "cbxPageOrientaion";
            // 
            // errorProvider1
            // 
            this.errorProvider1.ContainerControl = this;
            resources.ApplyResources(this.errorProvider1, "errorProvider1");
            // 
            // ReportSettingDataListPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.cbxPageOrientaion);
            this.Controls.Add(this.cbxColumnCount);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.groupBox5);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.errorProvider1.SetError(this, resources.GetString("$this.Error"));
            this.errorProvider1.SetIconAlignment(this, ((ErrorIconAlignment)(resources.GetObject("$this.IconAlignment"))));
            this.errorProvider1.SetIconPadding(this, ((int)(resources.GetObject("$this.IconPadding"))));
            this.Name = "ReportSettingDataListPanel";
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((ISupportInitialize)(this.errorProvider1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
