/*
 * Lets the user choose statistical analysis types, an analysis range, a channel and a per-channel
 * threshold, and then runs the analysis in a results dialog. The channel list is rebuilt from the
 * WaveViewerModel singleton for the current waveNo and shows only channels flagged Selected in
 * that wave's layout, so SetWaveNo should run before the list is built. thresholdValues keeps one
 * threshold per channel id: cursor T moves and leaving the threshold field write to it, and a
 * channel change reads from it. ExecStatisticalAnalysis stops any running calculation, validates
 * the selection, works out the range bounds and hands everything to a single reused results form.
 */
using System;
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View {
    public partial class StatisticalAnalysisPanel : UserControl {

        #region [Private variable]
        /// <summary>
        /// 選択された統計処理
        /// </summary>
        private Dictionary<StatisticalAnalysisType, string> selectStatisticalAnalysis = new Dictionary<StatisticalAnalysisType, string>();

        /// <summary>
        /// 現在選択されているWaveNo
        /// </summary>
        private int waveNo;

        /// <summary>
        /// 統計処理結果ダイアログ
        /// </summary>
        private FormStatisticalAnalysisResults formStatisticalAnalysisResults = new FormStatisticalAnalysisResults();

        /// <summary>
        /// 閾値をチャンネル毎に保存するリスト
        /// </summary>
        private Dictionary<string, double> thresholdValues = new Dictionary<string, double>();
        #endregion

        #region [Constructor]
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public StatisticalAnalysisPanel() {
            InitializeComponent();
        }
        #endregion

        #region [Public method]
        /// <summary>
        /// パネルにWaveNoをセットする
        /// </summary>
        /// <param name="wave_no">WaveNo</param>
        public void SetWaveNo(int wave_no) {
            // 現在選択されているチャンネルを一旦退避
            ComboBoxChannelItem item = null;
            // Keeps the current item before CreateChannelComboBox clears and refills the list.
            if (cmbChannel.SelectedIndex >= 0) item = cmbChannel.Items[cmbChannel.SelectedIndex] as ComboBoxChannelItem;

            this.waveNo = wave_no;
            // 記録されているチャンネル一覧のコンボボックスを作成する
            this.CreateChannelComboBox();

            // With no channel flagged Selected for this wave, the whole panel is disabled; a later
            // call that finds channels enables it again.
            if (cmbChannel.Items.Count != 0) {
                this.Enabled = true;
                // 選択されていたチャンネルが存在しない場合は、先頭のチャンネルを選択
                if (item == null) {
                    cmbChannel.SelectedIndex = 0;
                } else {
                    for (int index = 0; index < cmbChannel.Items.Count; index++) {
                        if ((object)(cmbChannel.Items[index] as ComboBoxChannelItem) == (object)item) {
                            cmbChannel.SelectedIndex = index;
                            break;
                        }
                    }
                }
            } else {
                this.Enabled = false;
            }
        }

        /// <summary>
        /// 指定チャンネルを選択する
        /// </summary>
        /// <param name="id">チャンネルID</param>
        public void SelectChannel(string id) {
            // The list is rebuilt first so the id lookup runs against the current wave's channels;
            // if the id is not listed, the selection left by the rebuild (the previous channel or
            // the first one) stays.
            this.CreateChannelComboBox();

            for (int index = 0; index < cmbChannel.Items.Count; index++) {
                if ((cmbChannel.Items[index] as ComboBoxChannelItem).Id == id) {
                    cmbChannel.SelectedIndex = index;
                    break;
                }
            }
        }

        /// <summary>
        /// カーソル位置の変更を反映する
        /// </summary>
        /// <param name="cursorMode">カーソル種別</param>
        /// <param name="pos">カーソル値</param>
        public void SelectCursorPos(CursorMode cursorMode, double pos) {
            WaveViewerModel waveViewerModel = WaveViewerModel.GetInstance();

            // A cursor T move becomes the threshold of the selected channel and is also stored
            // under its id, so switching away and back shows it again.
            if (cursorMode == CursorMode.T) {
                numThreshold.Value = pos;
                if (cmbChannel.SelectedItem is ComboBoxChannelItem) {
                    thresholdValues[(cmbChannel.SelectedItem as ComboBoxChannelItem).Id] = pos;
                }
            }

            // 解析範囲：カーソルA-Bで、カーソルA/Bが変更された場合、統計処理を再実行する
            if (cmbAnalysisRange.SelectedIndex == (int)AnalysisRange.CURSOR_AB && chkAnalysisRange.Checked == true) {
                // Moves of A or B rerun the analysis only when the range is Cursor A-B, the rerun
                // checkbox is ticked and the results dialog is already open.
                if (cursorMode == CursorMode.A || cursorMode == CursorMode.B) {
                    if (formStatisticalAnalysisResults.Visible == true) {
                        // Setting TopMost to true and then false brings the dialog to the front
                        // without leaving it always on top.
                        formStatisticalAnalysisResults.TopMost = true;
                        formStatisticalAnalysisResults.TopMost = false;
                        // ダイアログを開いている場合は統計処理を実行する
                        ExecStatisticalAnalysis();
                    }
                }
            }
        }
        #endregion

        #region [Private method]
        /// <summary>
        /// "ロード後"イベントハンドラ
        /// </summary>
        /// <param name="sender">イベント発生源</param>
        /// <param name="e">イベントの発生状況</param>
        private void StatisticalAnalysisPanel_Load(object sender, EventArgs e) {
            // This handler is attached here and not in the designer, so selection changes made
            // before Load do not load thresholds. Setting the range to DATA_RANGE on the next step
            // fires CmbAnalysisRange_SelectedIndexChanged, which disables chkAnalysisRange.
            cmbChannel.SelectedIndexChanged += this.CmbChannel_SelectedIndexChanged;

            // 初期値
            cmbAnalysisRange.SelectedIndex = (int)AnalysisRange.DATA_RANGE;

            // ヘルプコメントの設定
            this.toolTip.SetToolTip(picHelp, Properties.Resources.TS_DESC_TOOLTIP_EVENT_LEVEL);

            // カーソル閾値欄の初期状態を設定する
            this.CheckThreshold();
        }

        /// <summary>
        /// 記録されているチャンネル一覧のコンボボックスを作成する
        /// </summary>
        private void CreateChannelComboBox() {
            // 従前の選択チャンネルを取得する
            WaveViewerModel waveViewerModel = WaveViewerModel.GetInstance();
            // The old item is matched later by Id, because after Clear the list holds new item
            // objects.
            ComboBoxChannelItem oldComboItem = null;
            if (cmbChannel.SelectedIndex != -1) oldComboItem = cmbChannel.Items[cmbChannel.SelectedIndex] as ComboBoxChannelItem;

            // デバイス情報のコンボボックスをクリアする
            cmbChannel.Items.Clear();

            // Channels are listed in repository order, and only those whose entry for this wave is
            // marked Selected.
            foreach (ChannelTimeSeriesExperiment channel in waveViewerModel.ChannelRepositorys.Channels) {
                LayoutMeta.WaveObject.ChannelDataObject.ChannelObject channelObj = waveViewerModel.LayoutMeta.Wave[this.waveNo].ChannelData.ChannelDictionary[channel.Meta._Id];
                LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject metaInfoObj = channelObj.MetaInfo;
                if (waveViewerModel.LayoutMeta.Wave[this.waveNo].ChannelData.ChannelDictionary[channel.Meta._Id].Selected) {
                    cmbChannel.Items.Add(new ComboBoxChannelItem(metaInfoObj));
                }
            }

            // An empty list disables the combo box and leaves SelectedIndex at -1.
            if (cmbChannel.Items.Count == 0) {
                cmbChannel.Enabled = false;
            } else {
                if (oldComboItem != null) {
                    for (int index = 0; index < cmbChannel.Items.Count; index++) {
                        if ((cmbChannel.Items[index] as ComboBoxChannelItem).Id == oldComboItem.Id) {
                            cmbChannel.SelectedIndex = index;
                            break;
                        }
                    }
                }
                cmbChannel.Enabled = true;
                // Falls back to the first channel when the old one is gone or there was none.
                if (cmbChannel.SelectedIndex == -1) cmbChannel.SelectedIndex = 0; // 前回選択の情報が無い場合は最初のインデックス
            }

            // Seeds a threshold of 0 for newly listed channels; existing entries are kept,
            // including those for channels no longer listed.
            foreach (ComboBoxChannelItem item in cmbChannel.Items) {
                string id = item.Id;
                if (!thresholdValues.ContainsKey(id)) {
                    thresholdValues[id] = 0;
                }
            }
        }

        /// <summary>
        /// 統計処理の選択状態を取得する
        /// </summary>
        private bool SelectStatisticalAnalysis() {
            // The dictionary is rebuilt on every call. Each checked box's Tag is parsed as an int
            // and cast to StatisticalAnalysisType, with the box's text as the value; for example
            // chkAnalysisType7 has Tag "6" and maps to enum value 6. Boxes whose Tag does not
            // parse are skipped.
            this.selectStatisticalAnalysis.Clear();

            foreach (Control control in tableLayoutPanel.Controls) {
                if (control is CheckBox) {
                    CheckBox checkBox = control as CheckBox;
                    int index;
                    if (checkBox.Checked && int.TryParse(checkBox.Tag as string, out index)) {
                        this.selectStatisticalAnalysis[(StatisticalAnalysisType)index] = checkBox.Text;
                    }
                }
            }

            // True when at least one analysis type is checked.
            if (this.selectStatisticalAnalysis.Count != 0) return true;

            return false;
        }

        /// <summary>
        /// "選択チャンネルからロードするデータの再設定および関連するコントロールの更新の変更"イベントハンドラ
        /// </summary>
        /// <param name="sender">イベント発生源</param>
        /// <param name="e">イベントの発生状況</param>
        private void CmbChannel_SelectedIndexChanged(object sender, EventArgs e) {

            // コンボボックスの選択を解除した場合は更新しない
            if (cmbChannel.SelectedIndex < 0) return;

            // Switches the threshold field to the chosen channel's unit and shows that channel's
            // stored threshold, or 0 if none is stored yet.
            WaveViewerModel waveViewerModel = WaveViewerModel.GetInstance();
            ComboBoxChannelItem comboboxItem = cmbChannel.Items[cmbChannel.SelectedIndex] as ComboBoxChannelItem;
            LayoutMeta.WaveObject.ChannelDataObject.ChannelObject channelObj=waveViewerModel.LayoutMeta.Wave[this.waveNo].ChannelData.ChannelDictionary[comboboxItem.Id];
            ChannelTimeSeriesExperiment channel = waveViewerModel.ChannelRepositorys.Channels.Find(x => x.Meta._Id == comboboxItem.Id);
            numThreshold.Unit = channelObj.MetaInfo.Unit;
            if (!thresholdValues.ContainsKey(comboboxItem.Id)) {
                thresholdValues[comboboxItem.Id] = 0;
            }
            numThreshold.Value = thresholdValues[comboboxItem.Id];
        }

        /// <summary>
        /// 実行ボタンがクリックされた場合
        /// </summary>
        /// <param name="sender">イベント発生源</param>
        /// <param name="e">イベントの発生状況</param>
        private void BtnRunStatisticalAnalysis_Click(object sender, EventArgs e) {
            ExecStatisticalAnalysis();
        }

        /// <summary>
        /// 解析実行
        /// </summary>
        private void ExecStatisticalAnalysis() {
            WaveViewerModel waveViewerModel = WaveViewerModel.GetInstance();
            // Both bounds start at MaxValue; each range branch below overwrites them.
            double[] cursor = { double.MaxValue, double.MaxValue };

            // 実行中の統計処理があればキャンセルする
            formStatisticalAnalysisResults.CalcStop();

            // 解析項目の選択状況を取得する
            if (!this.SelectStatisticalAnalysis()) {
                // The analysis-type check comes before the channel check, so with both missing
                // only this message is shown.
                MsgBox.Info(MessageBoxButtons.OK, Properties.Resources.TS_MSG_INFO_STATISTIC_ALANALYSIS_EMPTY);
                return;
            }
            if (cmbChannel.Items.Count == 0) {
                MsgBox.Info(MessageBoxButtons.OK, Properties.Resources.TS_MSG_INFO_STATISTIC_CHANNEL_EMPTY);
                return;
            }

            // 表示軸モードを取得する
            AxisMode axisMode = waveViewerModel.GetAbsoluteX(this.waveNo);
            // X軸の相対時間ゼロ位置
            bool relativeToggle = waveViewerModel.GetTimeRelativeZeroPos(this.waveNo) == TimeRelativeZeroPos.PHYSICAL_ZERO;

            // Cursor A-B range: reads both cursor values in the current axis mode. Equal values
            // stop with a message; otherwise they are ordered, so A=5 and B=2 give cursor = [2,
            // 5].
            if (cmbAnalysisRange.SelectedIndex == (int)AnalysisRange.CURSOR_AB) {
                // カーソルA-B間の10進値を取得する
                cursor[0] = waveViewerModel.GetCursorValue(this.waveNo, CursorMode.A, axisMode, string.Empty);
                cursor[1] = waveViewerModel.GetCursorValue(this.waveNo, CursorMode.B, axisMode, string.Empty);
                if (cursor[0] == cursor[1]) {
                    MsgBox.Info(MessageBoxButtons.OK, Properties.Resources.TS_MSG_INFO_SAME_CURSOR_AB);
                    return;
                }
                if (cursor[0] > cursor[1]) {
                    double swap = cursor[0];
                    cursor[0] = cursor[1];
                    cursor[1] = swap;
                }
            } else {
                // カーソルA-Bの10進値にデータの始点と終点を設定する(各チャネルのデータの始点と終点で最も広い範囲)
                cursor[0] = double.MaxValue;
                // Data range: takes the union of all listed channels' spans, the earliest start
                // and the latest end; channels spanning 0–10 and 2–12 give [0, 12]. Absolute mode
                // turns the stored binary DateTime values into OLE Automation dates, and relative
                // mode uses the times of the first and last samples. Channels without metadata are
                // skipped, and if none are found the range stays [MaxValue, MinValue].
                cursor[1] = double.MinValue;
                for (int i = 0; i < cmbChannel.Items.Count; i++) {
                    ComboBoxChannelItem item = cmbChannel.Items[i] as ComboBoxChannelItem;
                    ChannelMetaData channelMeta = waveViewerModel.ChannelStructure.ChannelMetaData.Find(x => x._Id == item.Id);
                    if (channelMeta == null) continue;
                    if (axisMode == AxisMode.ABSOLUTE) { // 絶対時間
                        cursor[0] = Math.Min(cursor[0], DateTime.FromBinary(channelMeta._Time._Start).ToOADate());
                        cursor[1] = Math.Max(cursor[1], DateTime.FromBinary(channelMeta._Time._Stop).ToOADate());
                    } else { // 相対時間
                        cursor[0] = Math.Min(cursor[0], channelMeta.Index2Time(0, relativeToggle));
                        cursor[1] = Math.Max(cursor[1], channelMeta.Index2Time(channelMeta._Data._Count - 1, relativeToggle));
                    }
                }
            }

            // 選択中の全チャンネルのリストを作る
            List<string> channelList = new List<string>();
            // Collects every listed channel, not just the one selected in the combo box, so the
            // analysis covers all of them.
            for (int i = 0; i < cmbChannel.Items.Count; i++) {
                channelList.Add((cmbChannel.Items[i] as ComboBoxChannelItem).Id);
            }

            // 結果ダイアログを最前面に表示する
            formStatisticalAnalysisResults.TopMost = true;
            // Parameters are set before Show and CalsStart; the threshold dictionary and
            // selected-analysis dictionary are passed as the panel's own instances.
            formStatisticalAnalysisResults.TopMost = false;
            formStatisticalAnalysisResults.SetParameter(waveNo, cmbAnalysisRange.SelectedIndex, chkNoiseFilter.Checked, cursor, thresholdValues, channelList, selectStatisticalAnalysis);
            formStatisticalAnalysisResults.Show();
            formStatisticalAnalysisResults.CalsStart();
        }

        /// <summary>
        /// "解析対象のチェックボックスをクリックした際のカーソル閾値欄の有効/無効の切り替え"イベントハンドラ
        /// </summary>
        /// <param name="sender">イベント発生源</param>
        /// <param name="e">イベントの発生状況</param>
        private void ChkAnalysisType_Click(object sender, EventArgs e) {
            // カーソル閾値欄の状態を設定する
            this.CheckThreshold();
        }

        /// <summary>
        /// カーソル閾値欄の有効/無効を設定する
        /// </summary>
        private void CheckThreshold() {
            // カーソルT値の有効/無効を設定する
            grpThreshold.Enabled = (chkAnalysisType7.Checked || chkAnalysisType8.Checked || chkAnalysisType9.Checked || chkAnalysisType10.Checked);
        }

        /// <summary>
        /// "統計処理設定の解析方法の切り替え"イベントハンドラ
        /// </summary>
        /// <param name="sender">イベント発生源</param>
        /// <param name="e">イベントの発生状況</param>
        private void CmbAnalysisRange_SelectedIndexChanged(object sender, EventArgs e) {
            // Data range disables the rerun-on-cursor-move checkbox; any other range enables it.
            if (cmbAnalysisRange.SelectedIndex == (int)AnalysisRange.DATA_RANGE) {
                chkAnalysisRange.Enabled = false;
            } else {
                chkAnalysisRange.Enabled = true;
            }
        }

        /// <summary>
        /// 閾値のフォーカスが外れた場合，閾値をチャンネル毎に記憶させておく
        /// </summary>
        /// <param name="sender">イベント発生源</param>
        /// <param name="e">イベントの発生状況</param>
        private void NumThreshold_Leave(object sender, EventArgs e) {
            // Saves the edited threshold under the selected channel's id, so it is kept across
            // channel switches and passed to the next run.
            if (cmbChannel.SelectedItem is ComboBoxChannelItem) {
                thresholdValues[(cmbChannel.SelectedItem as ComboBoxChannelItem).Id] = numThreshold.Value;
            }
        }
        #endregion
    }
}
