/*
 * Shows the recorded measurement settings of one time-series data set as a two-column item/value
 * grid, and copies that grid to the clipboard as comma-separated text. On load, the combo box is
 * filled with the data names held by PW336XManager and its first entry is selected, which runs
 * CmbDataName_SelectedIndexChanged. That handler reads the header of the set's first CSV file and
 * the stop time of its last one, then writes labels and values row by row. BtnCopy_Click
 * serialises the grid through CSVOutput into a memory stream and places the decoded text on the
 * clipboard. A close by the user only hides the form, so the same instance and its filled grid are
 * kept for the next showing.
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using GENNECTXHelper;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Helper;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace  BRILAVEL.GENNECT.One.TimeSeries.View {
    /// <summary>
    /// フォームハーモニクス設定クラスです。
    /// </summary>
    public partial class FormHarmonicsSetting : Form, IView {
        /// <summary>
        /// ハーモニクス設定時系列コントローラーです
        /// </summary>
        HarmonicsSettingController mController;
        /// <summary>
        /// フォームメインです
        /// </summary>
        FormMain mFormMain;

        /// <summary>
        /// フォームハーモニクス設定のインスタンスを初期化します。
        /// </summary>
        /// <param name="parent">親フォームです</param>
        public FormHarmonicsSetting(FormMain parent) {
            // The parent is kept so the selection handler can switch the main form's cursor while
            // files are read.
            mFormMain = parent;

            // Controls are created before InitializeMVC, so they already exist when the form is
            // passed to the factory.
            InitializeComponent();

            //各MVCを初期化します
            InitializeMVC();
        }

        /// <summary>
        /// コントローラーを追加します。
        /// </summary>
		public void AddController(IController controller) {
            // Any other controller type is rejected before mController is assigned, so a failed
            // call leaves the current controller in place.
            if (!(controller is HarmonicsSettingController)) {
                throw new InvalidCastException("Only HarmonicsSettingController is required as IController initiation.");
            }

            mController = (HarmonicsSettingController)controller;
        }

        /// <summary>
        /// MVC初期化メソッドです
        /// </summary>
        private void InitializeMVC() {
            //各ファクトリー初期化 
            FactoryHarmonicsSetting lFactoryHeatMap = new FactoryHarmonicsSetting();
            lFactoryHeatMap.Initialize(this);
        }

        /// <summary>
        /// フォームが可視状態でユーザーがxボタンのクリックをした場合フォームの表示をキャンセルし、非表示にします。
        /// </summary>
        /// <param name="sender">センダーオブジェクトです</param>
        /// <param name="e">イベント引数です</param>
        private void FormHarmonicsSetting_FormClosing(object sender, FormClosingEventArgs e) {
            // Only a close started by the user becomes a hide; other reasons, such as
            // Application.Exit or Windows shutdown, let the form close normally.
            if (e.CloseReason == CloseReason.UserClosing) {
                //非表示にします。
                this.Hide();

                //フォーム表示をキャンセルします。
                e.Cancel = true;
            }
        }

        /// <summary>
        /// フォームが初めて表示される前に発生します。
        /// </summary>
        /// <param name="sender">センダーオブジェクトです</param>
        /// <param name="e">イベント引数です</param>
        private void FormHarmonicsSetting_Load(object sender, EventArgs e) {
            // Returns early in the designer, so no data is read there.
            if (DesignMode) { return; }

            //テキスト初期化
            Text = Resources.TS_TXT_LABEL_SETTING;
            // These header texts also become the first line of the text produced by CSVOutput.
            this.Column1.HeaderText = Resources.TS_TXT_LABEL_SETTING_ITEM;
            this.Column2.HeaderText = Resources.TS_TXT_LABEL_SETTING_CONTENTS;
            this.toolTip.SetToolTip(this.btnCopy, Resources.TS_TXT_LABEL_SETTING_LIST_COPY);

            //コンボボックスアイテム登録
            for (int ii = 0; ii < PW336XManager.GetInstance().PW336XTrees.Count; ii++) {
                // Items follow the order of PW336XTrees, and the selection handler looks each set
                // up again by this name. The handler is attached after the items are added and
                // before index 0 is selected, so that selection runs it once and fills the grid
                // for the first set; index 0 must exist, so at least one tree is needed.
                this.cmbDataName.Items.Add(PW336XManager.GetInstance().PW336XTrees[ii].DataName);
            }

            //コンボボックスハンドラ登録
            this.cmbDataName.SelectedIndexChanged += CmbDataName_SelectedIndexChanged;

            //コンボボックスを選択する
            this.cmbDataName.SelectedIndex = 0;

            //コピーボタンハンドラ登録
            this.btnCopy.Click += BtnCopy_Click;
        }

        /// <summary>
        /// Builds the grid's CSV text in memory and puts it on the clipboard.
        /// </summary>
        private void BtnCopy_Click(object sender, EventArgs e) {
            //クリップボードへの書き込み
            using (MemoryStream lMemoryStream = new MemoryStream(1024)) {
                // The StreamWriter uses its default UTF-8 encoding, which matches the decode
                // below. Flush is needed because the writer buffers, and without it the stream
                // could hold only part of the text or none of it.
                using (StreamWriter lStreamWriter = new StreamWriter(lMemoryStream)) {
                    CSVOutput(lStreamWriter);

                    //書き込んだバッファをフラッシュ
                    lStreamWriter.Flush();

                    //メモリストリームの読み込んでいる場所を先頭にする
                    lMemoryStream.Position = 0;

                    // クリップボードに設定
                    Clipboard.SetText(Encoding.UTF8.GetString(lMemoryStream.ToArray()));
                }
            }
        }

        /// <summary>
        /// コンボーボックスの選択が変更されたときに発生します
        /// </summary>
        /// <param name="sender">センダーオブジェクトです</param>
        /// <param name="e">イベント引数です</param>
        private void CmbDataName_SelectedIndexChanged(object sender, EventArgs e) {
            // The wait cursor is set on the main form; both the early return and the normal end
            // below reset it to Default.
            this.mFormMain.Cursor = Cursors.WaitCursor;
            // The tree and its type are both looked up by the selected item's text, that is, by
            // data name.
            PW336XManager.PW336XTree lPW336XTree = PW336XManager.GetInstance().GetSettingData(this.cmbDataName.Items[this.cmbDataName.SelectedIndex] as String);

            // PW336Xのタイプ
            PW336XManager.PW336XType lPW336XType = PW336XManager.GetInstance().GetPW336XType(this.cmbDataName.Items[this.cmbDataName.SelectedIndex] as String);

            // 料金単価
            String[] lElectricityCharges = {
                Resources.TS_TXT_POWER_UNIT,
                Resources.TS_TXT_CURRENCY_UNIT
                };

            // パルスタイプ
            String[] lPulseUnit = {
                Resources.TS_TXT_PULSE_SCALE,
                Resources.TS_TXT_PULSE_AUXILIARY_UNIT,
                Resources.TS_TXT_PULSE_UNIT,
                };

            // ハーモニクスは電圧センサーの項目がCSVファイルに格納されているため、表示数を１つ増やす。
            if (lPW336XType == PW336XManager.PW336XType.HARMONICS) {
                // フォームの一覧表示の項目数
                this.dgvList.RowCount = 18 + 1;
            }
            else {
                // フォームの一覧表示の項目数
                this.dgvList.RowCount = 18;
            }

            // 一覧の欄をすべて消す
            for (int ii = 0; ii < this.dgvList.RowCount; ii++) {
                // Rows number 18, or 19 for HARMONICS to hold the extra USENSOR row, matching the
                // label and value writes below. All value cells are blanked first, so a failed
                // load shows no values from the previously selected set.
                this.dgvList.Rows[ii].Cells[1].Value = string.Empty;
            }

            try {
                // 指定の時系列データからCSVファイルに格納されているヘッダーの取得
                String[] lCsv = lPW336XTree.CsvFiles;
                PW336XCsv lPW336XCsv = new PW336XCsv();

                // The first file supplies all header values; the second argument tells Load
                // whether more files follow. On failure the grid keeps blank values.
                if (!lPW336XCsv.Load(lCsv[0], lCsv.Length != 1)) {
                    this.mFormMain.Cursor = Cursors.Default;
                    return;
                }

                // 最後のファイルの終了日時を取得
                if (lCsv.Length != 1) {
                    // With several files, the stop time is taken from the last file, so the shown
                    // period spans the whole set.
                    PW336XCsv lEndTimeGetCsv = new PW336XCsv();

                    // If the last file fails to load, the first file's stop time is kept.
                    if (lEndTimeGetCsv.Load(lCsv[lCsv.Length - 1], false)) {
                        lPW336XCsv.TimeStop = lEndTimeGetCsv.TimeStop;
                    }
                }

                // Order: ten common rows, USENSOR only for HARMONICS, then eight more, giving
                // exactly 18 or 19 rows.
                int lRowImdex = 0;

                // 項目の名称欄の表記
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_MACHINE;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_SERIAL_NUMBER;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_ID_NUMBER;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_FOLDER_NAME;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_WIRING;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_PFQS_CALC;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_MEASUREMENT_HZ;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_THD_CALC;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_MEASUREMENT_INTERVAL;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_VOLTAGE_RANGE;

                if (lPW336XType == PW336XManager.PW336XType.HARMONICS) {
                    this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_USENSOR;
                }

                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_CURRENT_RANGE;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_SENSOR;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_VT;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_CT;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_ELECTRICITY_CHARGES;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_PULSE_UNIT;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_MEASUREMENT_START;
                this.dgvList.Rows[lRowImdex++].Cells[0].Value = Resources.TS_TXT_LABEL_MEASUREMENT_STOP;

                // The index restarts so each value lands beside its label; the value writes must
                // keep the same order and the same HARMONICS condition as the label writes.
                lRowImdex = 0;

                // 項目の値の欄の表記
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("MACHINE");
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("SERIAL_NUMBER");
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("ID_NUMBER");
                // The folder-name row shows the data set's name, not a CSV header value.
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XTree.DataName;
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("WIRING");
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("PFQS_CALC");
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("MEASUREMENT_HZ");
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("THD_CALC");
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("MEASUREMENT_INTERVAL");
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("VOLTAGE_RANGE");

                // ハーモニクスの電圧センサーがCSVファイルに格納されているので取り出す
                if (lPW336XType == PW336XManager.PW336XType.HARMONICS) {
                    this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("USENSOR");
                }

                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("CURRENT_RANGE");
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("SENSOR");
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("VT");
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.GetHeaderValue("CT");
                // Charges and pulse settings hold several comma-separated parts, which GetLabel
                // pairs with their unit labels.
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = GetLabel(lElectricityCharges, lPW336XCsv.GetHeaderValue("ELECTRICITY_CHARGES"));
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = GetLabel(lPulseUnit, lPW336XCsv.GetHeaderValue("PULSE_UNIT"));
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.TimeStart.ToString(ConstantPW336X.DateTimeFormat);
                this.dgvList.Rows[lRowImdex++].Cells[1].Value = lPW336XCsv.TimeStop.ToString(ConstantPW336X.DateTimeFormat);
            }
            catch {
            }

            // Reached whether the try completed or threw; an exception ends filling early, leaves
            // the rows already written, and the cursor is still restored here.
            this.mFormMain.Cursor = Cursors.Default;
        }

        /// <summary>
        /// 文字列を引数文字列と値に分ける処理メソッド
        /// </summary>
        /// <param name="labels">label文字列を指定</param>
        /// <param name="value">valueに入っている値</param>
        private string GetLabel(string[] labels, string value) {
            string lSetLabel = string.Empty;

            //例外が発生する可能性がある部分をtryしたらなければならない
            try {
                // Each label is paired with the part at the same position as label:part, joined by
                // commas. For labels {A, B}: "5,9" gives "A:5,B:9"; "5" gives "A:5,B:"; "5,9,7"
                // drops the 7.
                string[] lValues = value.Split(',');
                for (int i = 0; i < labels.Length; i++) {
                    if (i > lValues.Length - 1) {
                        lSetLabel += labels[i] + ":";
                    }
                    else {
                        lSetLabel += labels[i] + ":" + lValues[i];
                    }
                    if (i != labels.Length - 1) {
                        //最後の項目でなければ「，」を記入する
                        lSetLabel += ",";
                    }
                }

                return lSetLabel;
            }
            catch (Exception ex) {
                // A null value makes Split throw, and the exception message is returned and shown
                // in the grid cell instead.
                return ex.Message;
            }


        }

        /// <summary>
        /// 時系列表示一覧の内容をCSVに出力する処理
        /// </summary>
        /// <param name="writer">ファイルを記入する時のシステムライタを取る</param>
		private bool CSVOutput(StreamWriter writer) {
            // Writes the column header texts on the first line, then one line per row as label,
            // comma, value. Cells are not quoted, so commas inside a value become field
            // separators.
            try {
                // 列名の列挙
                for (int ii = 0; ii < this.dgvList.Columns.Count; ii++) {
                    if (ii != 0) {
                        writer.Write(",");
                    }

                    writer.Write(this.dgvList.Columns[ii].HeaderText ?? "");
                }
                writer.WriteLine();

                // 値の出力
                for (int ii = 0; ii < this.dgvList.RowCount; ii++) {
                    DataGridViewRow lDataRow = this.dgvList.Rows[ii];

                    // 項目名の列挙
                    writer.Write(lDataRow.Cells[0].Value + ",");

                    // 設定値の列挙
                    String lCell = (String)lDataRow.Cells[1].Value;
                    if (ii <= 15) {
                        // Every colon in rows 0 to 15 is followed by a comma, so "A:5,B:9" becomes
                        // "A:,5,B:,9" and each label and part gets its own field; rows after 15,
                        // such as the start and stop times, are written unchanged.
                        lCell = lCell.Replace(":", ":,");
                    }

                    writer.WriteLine(lCell ?? "");
                }
            }
            catch (Exception) {
                // Any exception returns false; lines already written stay in the writer.
                return false;
            }

            return true;
        }
    }
}
