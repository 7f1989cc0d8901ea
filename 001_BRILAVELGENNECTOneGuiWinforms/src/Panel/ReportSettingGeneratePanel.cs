/*
 * Edits the automatic report output settings held in an AutoGenerateReport and turns the edited
 * controls back into one. The two-argument constructor builds the controls and then runs
 * InitializeControl, which copies the settings into them. Only after that does SubscribeEvent wire
 * the handlers, so this first load raises no handler: no logo file dialog opens and no preview
 * refresh fires. UpdateSpecialSettingToControl then locks the instrument and channel checkboxes
 * when the detail settings need them, and it gives them tooltips. GetGenerateSettingsFromConrols
 * reads the controls back into the stored settings, using the same combo-index and flag mappings
 * that InitializeControl uses. The detail button is only passed on to outside code through
 * BtnDetailSettingClickEvent.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel {
    /// <summary>
    ///     自動出力設定パネル
    /// </summary>
    public partial class ReportSettingGeneratePanel : UserControl {
        #region プロパティ

        /// <summary>
        ///     小数点桁数
        /// </summary>
        public int DecimalPlaceNumber { get; set; }

        /// <summary>
        /// 装置情報共通表示のツールチップ
        /// </summary>
        private ToolTip.CustomToolTipShownOnDisabled toolTipInstrument = new ToolTip.CustomToolTipShownOnDisabled();
        /// <summary>
        /// チャンネル情報共通表示のツールチップ
        /// </summary>
        private ToolTip.CustomToolTipShownOnDisabled toolTipChannel = new ToolTip.CustomToolTipShownOnDisabled();

        #endregion

        #region フィールド

        /// <summary>
        /// Holds the settings given to the constructor. UpdateSpecialSettingToControl and both
        /// tooltip builders read their detail sections and DisplayItem.
        /// GetGenerateSettingsFromConrols starts from this value, so fields the panel never edits,
        /// such as SystemType and the Setting* sections, pass through unchanged.
        /// </summary>
        public AutoGenerateReport originalGenerateReport;   // 編集前のレポート生成設定内容

        /// <summary>
        /// 指数表記プレビューに使用するサンプル値
        /// </summary>
        private double mUnitValue = 0.12345;
        #endregion

        #region デフォルトコンストラクタ

        /// <summary>
        /// isAlarmThresholdExist only enables or disables the three alarm checkboxes. The order of
        /// the steps below matters: controls are filled before events are subscribed, and the
        /// instrument and channel lock is applied last, so it overrides the checked state that was
        /// loaded.
        /// </summary>
        public ReportSettingGeneratePanel(AutoGenerateReport autoGenerateReport, bool isAlarmThresholdExist) {
            InitializeComponent();

            // Must be assigned before UpdateSpecialSettingToControl runs, because that method and
            // the tooltip builders read this field.
            originalGenerateReport = autoGenerateReport;
            // コントロールを初期化
            InitializeControl(autoGenerateReport);

            // MaxLength only limits typing, so a stored name longer than 100 characters, already
            // placed in the box by InitializeControl, is kept as it is. CausesValidation makes
            // tbxFileNameBody_Validating run when focus leaves the box.
            tbxPreview.ReadOnly = true;
            tbxFileNameBody.CausesValidation = true;
            tbxFileNameBody.MaxLength = 100;

            // アラーム項目の表示・非表示
            if (autoGenerateReport.SystemType == AutoGenerateReport.CallSystemType.Manager) {

                // For the Manager system type the alarm checkboxes are hidden, but they keep the
                // Checked state loaded from DisplayItem, and GetDisplayItemFromControl still adds
                // those flags.
                chkAlarmList.Visible = false;
                chkAlarmGraph.Visible = false;
                chkAlarmLog.Visible = false;


            }
            // データベースにアラームの閾値がなかったら、アラーム項目非活性化
            if (!isAlarmThresholdExist) {
                // This can apply together with the Manager case; a disabled alarm checkbox also
                // keeps its loaded state.
                chkAlarmList.Enabled = false;
                chkAlarmGraph.Enabled = false;
                chkAlarmLog.Enabled = false;
            }

            // The AppDir branch of InitializeControl never sets the browser text, so in that case
            // the browser is pre-filled with the desktop path, ready if the user switches to a
            // folder of their own.
            if (folderBrowserReport.GetText() == string.Empty) {
                folderBrowserReport.SetText(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory));
            }

            // イベントを登録
            SubscribeEvent();

            // 設定の詳細ボタンの個別設定有無によって、装置情報・CH情報共通表示のDisableに含まれるアイテムを設定
            UpdateSpecialSettingToControl();

            // Runs after InitializeComponent, so these fixed sizes override the resource layout.
            // Label text wider than 90 px is cut off with an ellipsis, and the label never shrinks
            // below 60 px.
            this.lblSaveMethod.AutoSize = this.lblSaveFormat.AutoSize = false;
            this.lblSaveMethod.AutoEllipsis = this.lblSaveFormat.AutoEllipsis = true;
            this.lblSaveMethod.Size = this.lblSaveFormat.Size = new Size(90, 20);
            this.lblSaveMethod.MinimumSize = this.lblSaveFormat.MinimumSize = new Size(60, 20);
        }

        /// <summary>
        ///     デフォルトコンストラクタ
        /// </summary>
        public ReportSettingGeneratePanel() {
        }

        #endregion

        #region パブリックメソッド

        /// <summary>
        ///     コントロールを初期化
        /// </summary>
        /// <param name="generateReport"></param>
        private void InitializeControl(AutoGenerateReport generateReport) {

            // Each setting is copied into its control. The combo indexes chosen here must match
            // the ones GetGenerateSettingsFromConrols reads back.
            chkReportOutput.Checked = generateReport.IsEnabled;
            if (generateReport.TargetType == AutoGenerateReport.OutputLocationType.AppDir) {
                rbGennectone.Checked = true;
            } else {
                rbUserFolder.Checked = true;
                // Only a user folder restores TargetDir into the browser; an AppDir setting leaves
                // the browser's text as it is.
                folderBrowserReport.SetText(generateReport.TargetDir);
            }
            if (generateReport.Format == AutoGenerateReport.ReportFormatType.PDF) {
                // cbxSaveFormat holds a single resource item, so index 0 is the only valid choice.
                cbxSaveFormat.SelectedIndex = 0;
            } else {
                cbxSaveFormat.SelectedIndex = 0;
            }
            // Index 0 means Overwrite and index 1 covers every other save method;
            // GetGenerateSettingsFromConrols maps index 1 back to Postfix.
            if (generateReport.TargetSaveMethod == AutoGenerateReport.OutputSaveMethod.Overwrite) {
                cbxSaveMethod.SelectedIndex = 0;
            } else {
                cbxSaveMethod.SelectedIndex = 1;
            }


            // ロゴファイルコンボボックスの選択項目を設定
            if (generateReport.LogoFile == "BRILAVEL") {
                // The three branches follow the three resource items of cbxLogoFile in order. A
                // null LogoFile matches neither string, so it takes the custom-file branch.
                cbxLogoFile.SelectedIndex = 0;
            } else if (generateReport.LogoFile == string.Empty) {
                cbxLogoFile.SelectedIndex = 1;
            } else {
                cbxLogoFile.SelectedIndex = 2;
                // The path row is shown only for a custom logo, and textBox1 carries the path that
                // GetGenerateSettingsFromConrols saves.
                folderBrowserLogo.Visible = true;
                this.textBox1.Text = generateReport.LogoFile;
            }



            // 出力項目の取得
            SetDisplayItemControl(generateReport.DisplayItem);

            // その他タブ－コメントの初期値
            tbxReportComment.Text = generateReport.Comment;

            // ファイル名の初期値
            tbxFileNameBody.Text = generateReport.FileNameBody;

            // プレビュー部分の数値表記
            if (generateReport.ValueFormat == AutoGenerateReport.ValueFormatType.Decimal) {
                rbDecimal.Checked = true;
            } else {
                rbExponential.Checked = true;
            }

            // 有効桁数
            numDecimal.Value = generateReport.DecimalDigits;
            // NumericUpDown throws ArgumentOutOfRangeException when DecimalDigits falls outside
            // the control's range, whose maximum the designer sets to 10.
            this.DecimalPlaceNumber = (int)numDecimal.Value;

            // Called directly because the ValueChanged and CheckedChanged handlers are not yet
            // subscribed when the controls are filled above.
            UpdatePreview();
        }

        /// <summary>
        /// 設定の詳細ボタンの個別設定有無によって、装置情報・CH情報共通表示のDisableに含まれるアイテムを設定
        /// </summary>
        public void UpdateSpecialSettingToControl() {

            // Any one of the five detail sections set to UseGennectone forces the instrument
            // checkbox on and disables it. For example, if only SettingChart uses it, the box is
            // still locked, even when the graph is not among the output items.
            if (
                originalGenerateReport.SettingList.InstrumentDisplayName == AutoGenerateReport.InstrumentDisplayNameType.UseGennectone
                ||
                originalGenerateReport.SettingChart.InstrumentDisplayName == AutoGenerateReport.InstrumentDisplayNameType.UseGennectone
                ||
                originalGenerateReport.SettingAlarmStatisticsList.InstrumentDisplayName == AutoGenerateReport.InstrumentDisplayNameType.UseGennectone
                ||
                originalGenerateReport.SettingAlarmStatisticsChart.InstrumentDisplayName == AutoGenerateReport.InstrumentDisplayNameType.UseGennectone
                ||
                originalGenerateReport.SettingAlarmInfoList.InstrumentDisplayName == AutoGenerateReport.InstrumentDisplayNameType.UseGennectone
            ) {
                this.chkInstrumentInfo.Checked = true;
                this.chkInstrumentInfo.Enabled = false;
            } else {
                // Unlocking re-enables the box but leaves its checked state alone, so a box that
                // was forced on stays on until the user clears it.
                this.chkInstrumentInfo.Enabled = true;
            }

            // Uses the same rule as the instrument block, but tests ChannelDisplayName across the
            // same five sections.
            if (
               originalGenerateReport.SettingList.ChannelDisplayName == AutoGenerateReport.ChannelDisplayNameType.UseGennectone
               ||
               originalGenerateReport.SettingChart.ChannelDisplayName == AutoGenerateReport.ChannelDisplayNameType.UseGennectone
               ||
               originalGenerateReport.SettingAlarmStatisticsList.ChannelDisplayName == AutoGenerateReport.ChannelDisplayNameType.UseGennectone
               ||
               originalGenerateReport.SettingAlarmStatisticsChart.ChannelDisplayName == AutoGenerateReport.ChannelDisplayNameType.UseGennectone
               ||
               originalGenerateReport.SettingAlarmInfoList.ChannelDisplayName == AutoGenerateReport.ChannelDisplayNameType.UseGennectone
           ) {
                this.chkChannelInfo.Checked = true;
                this.chkChannelInfo.Enabled = false;
            } else {
                this.chkChannelInfo.Enabled = true;
            }
            // Must run after Enabled is set above, because the message builders decide from
            // Enabled whether to produce any text.
            SetToolTip();
        }

        /// <summary>
        /// Each call replaces the previous tooltip text. An enabled checkbox gets an empty string.
        /// </summary>
        private void SetToolTip() {
            this.toolTipInstrument.SetToolTip(this.chkInstrumentInfo, MakeMessageForInstrumentToolTip());
            this.toolTipChannel.SetToolTip(this.chkChannelInfo, MakeMessageForChannelToolTip());
        }

        private string MakeMessageForInstrumentToolTip() {

            // The builder starts with the "cannot uncheck" line. A section adds its line only when
            // it uses UseGennectone and its flag is present in the stored DisplayItem, not in the
            // current checkboxes. A lock caused only by sections outside DisplayItem therefore
            // shows just the first line.
            StringBuilder sb = new StringBuilder();

            // 装置情報共通表示のチェック
            if (this.chkInstrumentInfo.Enabled == false) {
                sb.AppendLine(Resources.Msg_ToolTip_InstrumentInfo_CannotUnChecked);
                // 装置情報共通表示CHを非利用の時

                // データリスト
                if (this.originalGenerateReport.SettingList.InstrumentDisplayName == AutoGenerateReport.InstrumentDisplayNameType.UseGennectone
                    && this.originalGenerateReport.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.DataList)
                ) {
                    sb.AppendLine(Resources.Msg_ToolTip_InstrumentInfo_DataList);
                }
                // グラフ
                if (this.originalGenerateReport.SettingChart.InstrumentDisplayName == AutoGenerateReport.InstrumentDisplayNameType.UseGennectone
                    && this.originalGenerateReport.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.Graph)
                ) {
                    sb.AppendLine(Resources.Msg_ToolTip_InstrumentInfo_Graph);
                }

                // アラーム一覧
                if (this.originalGenerateReport.SettingAlarmStatisticsList.InstrumentDisplayName == AutoGenerateReport.InstrumentDisplayNameType.UseGennectone
                    && this.originalGenerateReport.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmList)) {
                    // 装置情報共通表示の表示で<アラーム一覧>を使用中の場合
                    sb.AppendLine(Resources.Msg_ToolTip_InstrumentInfo_AlarmList);
                }
                // アラームグラフ
                if (this.originalGenerateReport.SettingAlarmStatisticsChart.InstrumentDisplayName == AutoGenerateReport.InstrumentDisplayNameType.UseGennectone
                       && this.originalGenerateReport.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmGraph)) {
                    // 装置情報共通表示の表示で<アラームグラフ>を使用中の場合
                    sb.AppendLine(Resources.Msg_ToolTip_InstrumentInfo_AlarmGraph);
                }
                // アラーム詳細
                if (this.originalGenerateReport.SettingAlarmInfoList.InstrumentDisplayName == AutoGenerateReport.InstrumentDisplayNameType.UseGennectone
                    && this.originalGenerateReport.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmLog)) {
                    // 装置情報共通表示の表示で<アラーム詳細>を使用中の場合
                    sb.AppendLine(Resources.Msg_ToolTip_InstrumentInfo_AlarmLog);
                }
                sb.ToString().TrimEnd('\r', '\n');
            } else {
                // An enabled checkbox gets no tooltip text.
                return string.Empty;
            }

            // Returns the first line followed by one line per matching section, each ended by
            // AppendLine.
            return sb.ToString();
        }


        private string MakeMessageForChannelToolTip() {

            // Mirrors MakeMessageForInstrumentToolTip, testing ChannelDisplayName and using the
            // ChannelInfo message resources.
            StringBuilder sb = new StringBuilder();

            // チャンネル情報共通表示のチェック
            if (this.chkChannelInfo.Enabled == false) {
                sb.AppendLine(Resources.Msg_ToolTip_ChannelInfo_CannotUnChecked);
                // チャンネル情報共通表示が非利用の時

                // データリスト
                if (this.originalGenerateReport.SettingList.ChannelDisplayName == AutoGenerateReport.ChannelDisplayNameType.UseGennectone
                    && this.originalGenerateReport.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.DataList)
                ) {
                    sb.AppendLine(Resources.Msg_ToolTip_ChannelInfo_DataList);
                }
                // グラフ
                if (this.originalGenerateReport.SettingChart.ChannelDisplayName == AutoGenerateReport.ChannelDisplayNameType.UseGennectone
                    && this.originalGenerateReport.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.Graph)
                ) {
                    sb.AppendLine(Resources.Msg_ToolTip_ChannelInfo_Graph);
                }

                // アラーム一覧
                if (this.originalGenerateReport.SettingAlarmStatisticsList.ChannelDisplayName == AutoGenerateReport.ChannelDisplayNameType.UseGennectone
                    && this.originalGenerateReport.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmList)) {
                    // チャンネル情報共通表示の表示で<アラーム一覧>を使用中の場合
                    sb.AppendLine(Resources.Msg_ToolTip_ChannelInfo_AlarmList);
                }
                // アラームグラフ
                if (this.originalGenerateReport.SettingAlarmStatisticsChart.ChannelDisplayName == AutoGenerateReport.ChannelDisplayNameType.UseGennectone
                       && this.originalGenerateReport.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmGraph)) {
                    // チャンネル情報共通表示の表示で<アラームグラフ>を使用中の場合
                    sb.AppendLine(Resources.Msg_ToolTip_ChannelInfo_AlarmGraph);
                }
                // アラーム詳細
                if (this.originalGenerateReport.SettingAlarmInfoList.ChannelDisplayName == AutoGenerateReport.ChannelDisplayNameType.UseGennectone
                    && this.originalGenerateReport.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmLog)) {
                    // チャンネル情報共通表示の表示で<アラーム詳細>を使用中の場合
                    sb.AppendLine(Resources.Msg_ToolTip_ChannelInfo_AlarmLog);
                }
                sb.ToString().TrimEnd('\r', '\n');
            } else {
                // An enabled channel checkbox gets no tooltip text.
                return string.Empty;
            }

            return sb.ToString();
        }


        /// <summary>
        ///     イベントを登録
        /// </summary>
        private void SubscribeEvent() {
            // Called once, from the constructor, after InitializeControl. Calling it again would
            // attach every handler a second time.
            btnDetailSetting.Click += new EventHandler(this.btnDetailSetting_Click);
            this.cbxLogoFile.SelectedIndexChanged += new System.EventHandler(this.cbxLogoFileSelected_IndexChanged);
            this.btnLogoRef.Click += new System.EventHandler(this.btnLogoRef_Click);
            this.chkChannelInfo.CheckedChanged += new System.EventHandler(this.chkChannelInfo_CheckedChanged);

            // Changing the digit count refreshes the preview.
            this.numDecimal.ValueChanged += new System.EventHandler(this.NumDecimal_ValueChanged);
            // RadioButton.CheckedChanged fires on both checking and unchecking, so selecting
            // rbExponential unchecks rbDecimal and also reaches UpdatePreview. That is why
            // rbExponential needs no handler of its own.
            this.rbDecimal.CheckedChanged += new System.EventHandler(this.rbDecimal_CheckedChanged);

            // Runs when focus leaves the file name box; setting e.Cancel there keeps the focus in
            // the box.
            this.tbxFileNameBody.Validating += new System.ComponentModel.CancelEventHandler(this.tbxFileNameBody_Validating);
        }

        /// <summary>
        /// Raised with the button as sender and the original click arguments.
        /// </summary>
        public event EventHandler BtnDetailSettingClickEvent;

        private void btnDetailSetting_Click(object sender, EventArgs e) {
            // With no subscriber, a click does nothing.
            if (this.BtnDetailSettingClickEvent != null) {
                this.BtnDetailSettingClickEvent(sender, e);
            }
        }
        /// <summary>
        /// コントロールの状態から自動出力設定を取得
        /// </summary>
        /// <returns></returns>
        public AutoGenerateReport GetGenerateSettingsFromConrols() {
            // Starts from the stored settings and overwrites only the fields this panel edits.
            AutoGenerateReport generateReport = this.originalGenerateReport;

            // 有効
            generateReport.IsEnabled = chkReportOutput.Checked;

            // 保存先

            if (rbGennectone.Checked) {
                // For AppDir, the folder browser is ignored and TargetDir is replaced by the
                // common directory that CommonHeaderUtility returns.
                generateReport.TargetType = AutoGenerateReport.OutputLocationType.AppDir;
                // 変更：データ保管フォルダ（ProgramDataフォルダ配下）に保存
                generateReport.TargetDir = CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.BRILAVEL, false);
            } else {
                generateReport.TargetType = AutoGenerateReport.OutputLocationType.SetDir;
                // Whatever text the folder browser holds is saved as it is.
                generateReport.TargetDir = folderBrowserReport.GetText();
            }

            // If neither index is selected (-1), TargetSaveMethod and FileNamePostfix keep their
            // earlier values.
            if (cbxSaveMethod.SelectedIndex == 0) {
                generateReport.TargetSaveMethod = AutoGenerateReport.OutputSaveMethod.Overwrite;
                // 上書き保存は「なし」
                generateReport.FileNamePostfix = AutoGenerateReport.FileNamePostfixType.None;
            } else if (cbxSaveMethod.SelectedIndex == 1) {
                generateReport.TargetSaveMethod = AutoGenerateReport.OutputSaveMethod.Postfix;
                // 上書きしない保存は「yyyymmdd_hhmmss"
                generateReport.FileNamePostfix = AutoGenerateReport.FileNamePostfixType.yyyymmdd_hhmmss;
            }

            // 出力項目
            generateReport.DisplayItem = GetDisplayItemFromControl(generateReport.DisplayItem);

            // 数値表記
            if (rbDecimal.Checked) {
                generateReport.ValueFormat = AutoGenerateReport.ValueFormatType.Decimal;
                // DecimalDigits is saved in both number formats, so switching formats keeps the
                // digit count.
                generateReport.DecimalDigits = decimal.ToInt32(this.numDecimal.Value);
            } else {
                generateReport.ValueFormat = AutoGenerateReport.ValueFormatType.Exponential;
                generateReport.DecimalDigits = decimal.ToInt32(this.numDecimal.Value);
            }
            // The box is checked only by tbxFileNameBody_Validating when focus leaves it, so
            // whatever text it holds now is what gets saved.
            generateReport.FileNameBody = tbxFileNameBody.Text;

            // コメント
            generateReport.Comment = tbxReportComment.Text;

            // ロゴファイル
            if (this.cbxLogoFile.SelectedIndex == 0) {
                // "BRILAVEL" marks the built-in logo and an empty string means no logo.
                // InitializeControl reads the same two values back, so both places must be kept in
                // step.
                generateReport.LogoFile = "BRILAVEL";
            } else if (this.cbxLogoFile.SelectedIndex == 1) {
                // Index 1 stores an empty string, which InitializeControl maps back to index 1.
                generateReport.LogoFile = string.Empty;
            } else {
                // The custom path is whatever textBox1 shows, filled by the file dialogs or loaded
                // from the settings.
                generateReport.LogoFile = this.textBox1.Text;
            }

            // 出力形式
            // 今回は固定
            if (this.cbxSaveFormat.SelectedIndex == 0) {
                // Both branches store HTML, whatever entry is selected.
                generateReport.Format = AutoGenerateReport.ReportFormatType.HTML;
            } else {
                generateReport.Format = AutoGenerateReport.ReportFormatType.HTML;
            }

            // The returned settings carry every edited field, together with the untouched fields
            // taken from originalGenerateReport.
            return generateReport;
        }

        /// <summary>
        /// 波形データから取得した出力項目をコントロールにセットする
        /// </summary>
        private void SetDisplayItemControl(AutoGenerateReport.ReportDisplayItemType displayItem) {
            // Every checkbox is set explicitly, on or off, so no state from the designer defaults
            // survives the load.
            if (displayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.InstrumentInfo)) {
                chkInstrumentInfo.Checked = true;
            } else {
                chkInstrumentInfo.Checked = false;
            }
            if (displayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.ChannelInfo)) {
                chkChannelInfo.Checked = true;
            } else {
                chkChannelInfo.Checked = false;
            }
            if (displayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.DataList)) {
                chkDataList.Checked = true;
            } else {
                chkDataList.Checked = false;
            }
            if (displayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.Graph)) {
                chkGraph.Checked = true;
            } else {
                chkGraph.Checked = false;
            }
            if (displayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmList)) {
                chkAlarmList.Checked = true;
            } else {
                chkAlarmList.Checked = false;
            }
            if (displayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmGraph)) {
                chkAlarmGraph.Checked = true;
            } else {
                chkAlarmGraph.Checked = false;
            }
            if (displayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmLog)) {
                chkAlarmLog.Checked = true;
            } else {
                chkAlarmLog.Checked = false;
            }
        }

        /// <summary>
        /// 出力項目コントロールのチェック状態とデフォルト設定から、出力項目を取得
        /// </summary>
        /// <param name="originalDisplayItem"></param>
        /// <returns></returns>
        public AutoGenerateReport.ReportDisplayItemType GetDisplayItemFromControl(AutoGenerateReport.ReportDisplayItemType originalDisplayItem) {
            // Resetting to None makes the result depend only on the checkboxes. For example, with
            // only instrument info and graph checked, the result is InstrumentInfo | Graph,
            // whatever was passed in.
            originalDisplayItem = AutoGenerateReport.ReportDisplayItemType.None;
            // 装置情報共通表示
            if (chkInstrumentInfo.Checked) {
                originalDisplayItem = originalDisplayItem | AutoGenerateReport.ReportDisplayItemType.InstrumentInfo;
            }
            // チャンネル情報共通表示
            if (chkChannelInfo.Checked) {
                originalDisplayItem = originalDisplayItem | AutoGenerateReport.ReportDisplayItemType.ChannelInfo;
            }
            // データリスト
            if (chkDataList.Checked) {
                originalDisplayItem = originalDisplayItem | AutoGenerateReport.ReportDisplayItemType.DataList;
            }
            // グラフ
            if (chkGraph.Checked) {
                originalDisplayItem = originalDisplayItem | AutoGenerateReport.ReportDisplayItemType.Graph;
            }
            // アラーム一覧
            if (chkAlarmList.Checked) {
                originalDisplayItem = originalDisplayItem | AutoGenerateReport.ReportDisplayItemType.AlarmList;
            }
            // アラームグラフ
            if (chkAlarmGraph.Checked) {
                originalDisplayItem = originalDisplayItem | AutoGenerateReport.ReportDisplayItemType.AlarmGraph;
            }
            // アラーム詳細
            if (chkAlarmLog.Checked) {
                originalDisplayItem = originalDisplayItem | AutoGenerateReport.ReportDisplayItemType.AlarmLog;
            }

            return originalDisplayItem;
        }

        /// <summary>
        /// ロゴ設定項目変更時にファイル参照欄の有効性を制御する
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbxLogoFileSelected_IndexChanged(object sender, EventArgs e) {
            // Picking the third entry opens the PNG dialog at once. The other entries just hide
            // the path row.
            if (this.cbxLogoFile.SelectedIndex == 2) {
                // 選択するファイルを取得
                folderBrowserLogo.Visible = true;
                using (OpenFileDialog ofd = new OpenFileDialog()) {
                    ofd.Filter = "PNG(*.png)|*.png";
                    ofd.FilterIndex = 1;
                    ofd.RestoreDirectory = true;
                    // Cancelling the dialog falls back to index 1, meaning no logo. Setting
                    // SelectedIndex raises this handler again, and that pass runs the hiding
                    // branch.
                    if (ofd.ShowDialog() == DialogResult.OK) {
                        // If the image is not valid, a message is shown and the combo stays on the
                        // custom entry, with textBox1 keeping its earlier text.
                        if (this.IsValidImageFile(ofd.FileName)) {
                            this.textBox1.Text = ofd.FileName;
                        } else {
                            // インポート対象ファイルかのチェック
                            System.Windows.Forms.MessageBox.Show(Resources.Msg_SelectFileNotUseForLogo);
                            return;
                        }
                    } else {
                        this.cbxLogoFile.SelectedIndex = 1;
                        this.folderBrowserLogo.Visible = false;
                    }
                }


            } else {
                // The path in textBox1 is kept while the row is hidden.
                // GetGenerateSettingsFromConrols reads it only for index 2.
                folderBrowserLogo.Visible = false;
            }
        }

        /// <summary>
        /// プレビューを更新します
        /// </summary>
        private void UpdatePreview() {
            // Keeps DecimalPlaceNumber in step with the spin box whenever the preview is redrawn.
            this.DecimalPlaceNumber = decimal.ToInt32(this.numDecimal.Value);

            string value;
            if (this.rbDecimal.Checked) {
                // Decimal mode uses fixed sample strings rather than formatting mUnitValue.
                value = this.GetDecimalPreviewStr();
            } else {
                // Builds a standard exponential format item from the digit count. For example, 3
                // digits gives "{0:E3}". The third argument adds nothing to the string.
                var frmtStr = @"{0:" + string.Format(@"{0}{1}{2}", "E", DecimalPlaceNumber, string.Empty) + "}";
                // mUnitValue is formatted with TimeSeriesFormatter.Default as the format provider.
                value = string.Format(TimeSeriesFormatter.Default, frmtStr, this.mUnitValue);

                // If the formatter puts a plus sign at the start, it is removed from the preview.
                if (value.StartsWith("+")) {
                    value = value.Remove(0, 1);
                }
            }
            this.tbxPreview.Text = value;
        }

        /// <summary>
        /// 小数点桁数のプレビュー
        /// </summary>
        /// <returns></returns>
        private string GetDecimalPreviewStr() {

            string sample = string.Empty;

            // Each case gives the digits of 0.12345 cut or padded to the chosen count. For
            // example, 3 gives "0.123" and 6 gives "0.123450". A value outside 0 to 10 reaches the
            // default case and returns an empty string.
            switch (decimal.ToInt32(this.numDecimal.Value)) {
                case 0:
                    sample = "0";
                    break;
                case 1:
                    sample = "0.1";
                    break;
                case 2:
                    sample = "0.12";
                    break;
                case 3:
                    sample = "0.123";
                    break;
                case 4:
                    sample = "0.1234";
                    break;
                case 5:
                    sample = "0.12345";
                    break;
                case 6:
                    sample = "0.123450";
                    break;
                case 7:
                    sample = "0.1234500";
                    break;
                case 8:
                    sample = "0.12345000";
                    break;
                case 9:
                    sample = "0.123450000";
                    break;
                case 10:
                    sample = "0.1234500000";
                    break;
                default:
                    break;
            };

            return sample;
        }
        #endregion

        #region イベントメソッド

        /// <summary>
        ///  チャンネル情報共通表示：チェック状態の変更時のイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void chkChannelInfo_CheckedChanged(object sender, EventArgs e) {

        }

        /// <summary>
        /// 有効桁数の変更
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void NumDecimal_ValueChanged(object sender, EventArgs e) {
            // Refreshes the preview for the new digit count.
            this.UpdatePreview();
        }

        /// <summary>
        /// 十進
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void rbDecimal_CheckedChanged(object sender, EventArgs e) {
            // Refreshes the preview when the number format changes.
            this.UpdatePreview();
        }

        /// <summary>
        /// ロゴの参照ボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnLogoRef_Click(object sender, EventArgs e) {
            // 選択するファイルを取得
            using (OpenFileDialog ofd = new OpenFileDialog()) {
                ofd.Filter = "PNG(*.png)|*.png";
                ofd.FilterIndex = 1;
                ofd.RestoreDirectory = true;
                // Unlike the combo handler, cancelling here changes nothing, and an invalid file
                // only shows the message while keeping the old path.
                if (ofd.ShowDialog() == DialogResult.OK) {
                    if (this.IsValidImageFile(ofd.FileName)) {
                        this.textBox1.Text = ofd.FileName;
                    } else {
                        // インポート対象ファイルかのチェック
                        System.Windows.Forms.MessageBox.Show(Resources.Msg_SelectFileNotUseForLogo);
                    }
                }
            }
        }

        /// <summary>
        /// ファイル名入力欄から離れた際の値のチェック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tbxFileNameBody_Validating(object sender, CancelEventArgs e) {
            // Empty input is replaced rather than rejected: the default name "AutoReport" is
            // written and selected, and e.Cancel is not set.
            string name = this.tbxFileNameBody.Text;

            // Nullチェック
            if (name == string.Empty) {
                // メッセージ表示
                System.Windows.Forms.MessageBox.Show(Resources.Msg_EnterFileName);
                this.tbxFileNameBody.Text = "AutoReport";
                this.tbxFileNameBody.Focus();
                this.tbxFileNameBody.SelectAll();
                return;
            }

            // 文字種チェック
            // Path.GetInvalidFileNameChars() メソッドで取得される文字
            char[] chars = Path.GetInvalidFileNameChars();

            // 確認
            if (name.IndexOfAny(chars) >= 0) {
                // メッセージ表示
                // e.Cancel keeps the user in the box. After the message Mono validates the box again (the
                // clicked control's mouse-down, the window's activation) before giving it back the focus:
                // those passes warn no more.
                if (this.tbxFileNameBody.Focused)
                    System.Windows.Forms.MessageBox.Show(Resources.Msg_Warning_FileNameContains);
                // Cancel keeps the focus in the box, and SelectAll highlights the name so it can
                // be retyped.
                e.Cancel = true;
                this.tbxFileNameBody.SelectAll();
            } else if (name.StartsWith(" ") ||
                       name.StartsWith(".") ||
                       name.EndsWith(" ") ||
                       name.EndsWith(".")) {
                // 文字列末尾に「.」があると無効になるのと、二重拡張子になるのを防ぐ
                // メッセージ表示
                if (this.tbxFileNameBody.Focused)
                    System.Windows.Forms.MessageBox.Show(Resources.Msg_Warning_FileNameError);
                e.Cancel = true;
                this.tbxFileNameBody.SelectAll();
            }
        }
        #endregion
        /// <summary>
        /// 指定されたファイルパスが有効な画像ファイルかどうかを検証します。
        /// </summary>
        /// <param name="filePath">検証するファイルのパス。</param>
        /// <returns>指定されたファイルが有効な画像ファイルの場合はtrue、それ以外の場合はfalseを返します。</returns>
        private bool IsValidImageFile(string filePath) {
            // Image.FromFile must decode the whole file. The using block disposes the image at
            // once, because GDI+ keeps the file locked while the image is alive.
            try {
                // Any exception, whether from a missing file, an unreadable format or an access
                // error, makes the method return false. PNG is not required here; the PNG filter
                // comes only from the dialogs.
                using (Image image = Image.FromFile(filePath)) {
                    // ファイルが有効な画像であれば、ここまでは正常に処理が進む
                }

                // ファイルが画像ファイルならtrueを返す
                return true;
            } catch {
                // Image.FromFileで例外が発生した場合、ファイルが画像ファイルでないことを意味する
                return false;
            }
        }
    }
}
