/*
 * Shows harmonic voltage and current vectors for up to three channel slots in a dockable WinForms
 * view: a vector graph plus value, angle and unit labels for each slot. On Load, the form gathers
 * the slot buttons, labels and panels, attaches its event handlers and calls UpdateLine.
 * UpdateLine shows one panel per digit in the line button's text, names the slot buttons and calls
 * UpdateVector. UpdateVector asks PowerDegreeManager for each slot's values at the selected degree
 * and cursor point, fills the labels and hands the drawable channels to SetInformation, which
 * builds the graph data. The scale, degree, slot and line controls, and outside requests through
 * Execute, all redraw through UpdateVector, which needs the lists filled in Load.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Setting;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using OxyPlot;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using ImageFormat = System.Drawing.Imaging.ImageFormat;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 電力モニタのグラフベクトル画面クラス
    /// </summary>
    public class FormPowerVector2 : DockContent, ICommand
    {
        #region フィールド
        /// <summary>
        /// コントローラ
        /// </summary>
        private MainViewController mController;
        /// <summary>
        /// グループボックス内Channel選択ボタン
        /// </summary>
        private List<Button> mChannels = new List<Button>();
        /// <summary>
        /// グループボックス内Label
        /// </summary>
        private Dictionary<int, LabelControl> valueLabels = new Dictionary<int, LabelControl>();
        /// <summary>
        /// グループボックス下のパネル
        /// </summary>
        private Dictionary<int, Panel> channelPanels = new Dictionary<int, Panel>();

        /// <summary>
        /// Prefix for the channel colour keys, set by UpdateVector on every redraw and read by
        /// SetInformation; it holds either the primary or the secondary instrument name.
        /// </summary>
        private string mPreName = PowerDegreeManager.InstrumentPrimary;
        #endregion

        #region コンストラクタ
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="controller">コントローラ</param>
        public FormPowerVector2(MainViewController controller)
        {
            // The controller must be stored here because the Load handler reads its model to set
            // the degree maximum.
            mController = controller;
            InitializeComponent();
        }
        #endregion

        #region インターフェース実装メソッド

        /// <summary>
        /// 指定されたパラメータでコマンドを実行します。
        /// </summary>
        /// <param name="parameter">パラメータ</param>
        /// <param name="completion">完了時のコールバック</param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // 本画面への通知はすべてこのメソッド経由となる
            if (parameter.ContainsKey("Update"))       // 画面の更新要求
            {
                // Redraws with the current line, slot toggles, scale and degree.
                UpdateVector(true);
            }
            else if (parameter.ContainsKey("UpdateWire"))       // 配線データの変更
            {
                // パネルから設定されたときに本画面の設定に関わらず
                // パネル側で配線データが変更された場合に呼ばれる

                // 初期値のCH数を設定
                hvcVectorControl.btnLine.Text = "Pri_CH1";
                // Resets the selection to a single channel: the text "Pri_CH1" has one digit, so
                // UpdateLine shows only the first panel, names its button "Pri_CH1", hides slots
                // two and three, and then redraws.
                UpdateLine(hvcVectorControl.btnLine);
            }
        }
        #endregion

        /// <summary>
        /// グラフ表示の更新を行う(全Channel)
        /// </summary>
        /// <param name="reset">Trueの場合は常にグラフを更新する</param>
        public void UpdateVector(bool reset = false)
        {
            var chParams = new Dictionary<int, Dictionary<String, Object>>();
            // Drops the first character of the scale item's text and parses the rest as a double
            // with the current culture, so each item must be one leading character followed by a
            // number or Parse throws.
            double zoom = double.Parse(hvcVectorControl.cmbScale.Text.Substring(1));
            // Wiring settings are reloaded on every redraw, before any channel values are read.
            WireDataSetting.LoadSetting(); // 配線状態を再設定

            // The degree is bounded by the up-down range set in Load, from 0 to the manager's
            // DegreeMaxCount.
            int degree = (int)hvcVectorControl.numDegree.Value;

            // Keys 1 to 3 always exist with null so SetInformation sees every channel; a null
            // entry means no vector for that channel.
            for (int i = 1; i <= 3; i++)
            {
                // 消去
                chParams[i] = null;
            }
            
            // プライマリ、セカンダリ判定
            mPreName = PowerDegreeManager.InstrumentPrimary;
            // Any line text that does not start with the secondary name is treated as primary.
            if (hvcVectorControl.btnLine.Text.StartsWith(PowerDegreeManager.InstrumentSecondary))
            {
                mPreName = PowerDegreeManager.InstrumentSecondary;
            }

            // The slot count is the number of digits in the line text, so for "Pri_CH13" the loop
            // runs for slots 0 and 1, which hold channels 1 and 3.
            for (int i = 0; i < this.GetChannelNum(hvcVectorControl.btnLine.Text); i++)
            {
                // Slots are 0-based panel positions, not channel numbers, and slots beyond the
                // count keep their old label text.
                LabelControl labelControl = valueLabels[i];

                // 無効チャンネルも有効チャンネルをいじる可能性あるので、この位置
                labelControl.InvalidText();

                // 有効チャンネル表示
                string chName = mChannels[i].Text;
                // The slot button text, set by UpdateLine as prefix plus "_CH" plus digit, is the
                // lookup key for the channel info.
                PowerDegreeManager.ChannelInfo info = mController.Model.PowerDegreeManager.GetChannelInfo(chName);

                // グラフ上部表示
                var u = mController.Model.PowerDegreeManager.GetHUValue(info, degree, mController.Model.CursorPoint);
                var ia = mController.Model.PowerDegreeManager.GetHIValue(info, degree, mController.Model.CursorPoint);
                // A vector is drawn only when the slot is toggled on and both values are valid;
                // the entry is keyed by the channel number, so in "Pri_CH13" slot 1 fills key 3.
                if ((bool)mChannels[i].Tag && u.IsValidate && ia.IsValidate)
                {
                    var paramDic = new Dictionary<String, Object>();
                    chParams[info.ChannelNo] = paramDic;
                    paramDic["HU"] = u;
                    paramDic["HI"] = ia;
                }

                // Labels are filled even for toggled-off or invalid channels, so a slot can show
                // text while its vector is left off the graph.
                labelControl.UV[0].Text = u.TextValue;
                labelControl.UV[1].Text = u.TextAngle;
                labelControl.IA[0].Text = ia.TextValue;
                labelControl.IA[1].Text = ia.TextAngle;
                labelControl.UV_UNIT[0].Text = u.ValueUnit;
                labelControl.UV_UNIT[1].Text = u.AngleUnit;
                labelControl.IA_UNIT[0].Text = ia.ValueUnit;
                labelControl.IA_UNIT[1].Text = ia.AngleUnit;
            }
            SetInformation(chParams, zoom);
        }

        /// <summary>
        /// Holds the eight labels of one slot, looked up by name so the slot number alone picks
        /// them.
        /// </summary>
        private class LabelControl
        {
            /// <summary>
            /// グループボックスのLabelコントロール[0]=電圧実効値 [1]=電圧位相角
            /// </summary>
            public Label[] UV = new Label[2];
            /// <summary>
            /// グループボックスのLabelコントロール[0]=単位 [1]=単位位相角
            /// </summary>
            public Label[] UV_UNIT = new Label[2];
            /// <summary>
            /// グループボックスのLabelコントロール[0]=電流実効値 [1]=電流位相角
            /// </summary>
            public Label[] IA = new Label[2];
            /// <summary>
            /// グループボックスのLabelコントロール[0]=単位 [1]=単位位相角
            /// </summary>
            public Label[] IA_UNIT = new Label[2];
            /// <summary>
            /// コンストラクタ
            /// </summary>
            /// <param name="ch_no">CH No</param>
            /// <param name="controlCollection">グループボックスのコントローラ</param>
            public LabelControl(int ch_no, Control.ControlCollection controlCollection)
            {
                // Find searches all descendants of the group box; if no control has the built
                // name, indexing [0] throws, so the designer names must follow the lblCH{n}_XX
                // pattern.
                UV[0] = controlCollection.Find($"lblCH{ch_no}_UV", true)[0] as Label;
                UV[1] = controlCollection.Find($"lblCH{ch_no}_UD", true)[0] as Label;
                IA[0] = controlCollection.Find($"lblCH{ch_no}_IA", true)[0] as Label;
                IA[1] = controlCollection.Find($"lblCH{ch_no}_ID", true)[0] as Label;
                UV_UNIT[0] = controlCollection.Find($"lblCH{ch_no}_UV_UNIT", true)[0] as Label;
                UV_UNIT[1] = controlCollection.Find($"lblCH{ch_no}_UD_UNIT", true)[0] as Label;
                IA_UNIT[0] = controlCollection.Find($"lblCH{ch_no}_IA_UNIT", true)[0] as Label;
                IA_UNIT[1] = controlCollection.Find($"lblCH{ch_no}_ID_UNIT", true)[0] as Label;
            }
            /// <summary>
            /// Labelコントロールの内容を無効に設定します
            /// </summary>
            public void InvalidText()
            {
                // Placeholder state: values and angles read "None" and units are blank until the
                // loop writes real values.
                UV[0].Text = UV[1].Text = IA[0].Text = IA[1].Text = "None";
                UV_UNIT[0].Text = UV_UNIT[1].Text = IA_UNIT[0].Text = IA_UNIT[1].Text = string.Empty;
            }
        }

        /// <summary>
        /// FormLoadイベント
        /// </summary>
        private void FormPowerVector_Load(object sender, EventArgs e)
        {
            // Sets the size below which the form scrolls instead of shrinking its content.
            AutoScrollMinSize = new Size(400, 450);
            AutoScroll = true;
            // Every slot starts toggled on, because Tag is set to true here; DrawButtonColor and
            // BtnChannel_Click cast Tag to bool, so it must be set before either runs.
            for (int i=0; i < 3; i++)
            {
                var ctl = grpCH.Controls.Find($"btnCH{i + 1}", true);
                mChannels.Add(ctl[0] as Button);
                (ctl[0] as Button).Tag = true;
                DrawButtonColor(ctl[0] as Button);
                valueLabels[i] = new LabelControl(i + 1, grpCH.Controls);
                // searchAllChildren is false because the slot panels sit directly inside grpCH.
                channelPanels[i] = grpCH.Controls.Find($"pnlCH{i + 1}", false)[0] as Panel;
            }
            hvcVectorControl.ButtonVisible();
            hvcVectorControl.btnLine.Click += BtnLine_Click;
            // The index is set before the handler is attached, so this assignment does not start a
            // redraw while setup is unfinished; numDegree gets its range before its handler for
            // the same reason.
            hvcVectorControl.cmbScale.SelectedIndex = 0;
            hvcVectorControl.cmbScale.SelectedIndexChanged += CmbScale_SelectedIndexChanged;
            hvcVectorControl.numDegree.Minimum = 0;
            hvcVectorControl.numDegree.Maximum = mController.Model.PowerDegreeManager.DegreeMaxCount;
            hvcVectorControl.numDegree.ValueChanged += NumDegree_ValueChanged;
            btnScreenShot.Click += BtnScreenShot_Click;
            // The last setup step: it lays out the slot panels from the line button and draws for
            // the first time.
            UpdateLine(hvcVectorControl.btnLine);
        }

        /// <summary>
        /// Scaleのイベントリスナー
        /// </summary>
        private void CmbScale_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The new zoom is read from the combo box text inside UpdateVector.
            UpdateVector(true);
        }

        /// <summary>
        /// ベクトルデータの更新
        /// </summary>
        /// <param name="chParams">ベクトルチェック情報</param>
        /// <param name="zoom">拡大率</param>
        private void SetInformation(Dictionary<int, Dictionary<string, Object>> chParams, double zoom)
        {
            // Each non-null channel entry adds two vectors, U then I, so a list of N entries gives
            // 2N graph items.
            List<HarmonicVectorControl.HarmonicVectorControlData> dataList = new List<HarmonicVectorControl.HarmonicVectorControlData>();

            Dictionary<string, string> dic = new Dictionary<string, string>();

            foreach (KeyValuePair<int, Dictionary<string, object>> param in chParams)
            {
                dic.Clear();
                dic["CH"] = "CH" + param.Key.ToString();
                if (param.Value != null)
                {
                    var hu = param.Value["HU"] as PowerDegreeManager.MeasureItemValue;

                    // The label is U plus the channel number, and the colour key joins the prefix,
                    // "_U" and the number, so a primary channel 2 uses mPreName followed by "_U2".
                    var data = new HarmonicVectorControl.HarmonicVectorControlData()
                    {
                        VectorAngle = hu.Angle,
                        VectorText = $"U{param.Key.ToString()}",
                        VectorValue = hu.Value,
                        VectorColor = mController.View.GetChannelColor(
                            $"{mPreName}_U{param.Key.ToString()}"),
                        VectorRange = hu.Range

                    };
                    dic["HV"] = hu.TextValue;
                    dic["HD"] = hu.TextAngle;
                    dataList.Add(data);

                    var h = param.Value["HI"] as PowerDegreeManager.MeasureItemValue;
                    // The current vector follows the same pattern with "I" and the "_I" colour
                    // key.
                    data = new HarmonicVectorControl.HarmonicVectorControlData()
                    {
                        VectorAngle = h.Angle,
                        VectorText = $"I{param.Key.ToString()}",
                        VectorValue = h.Value,
                        VectorColor = mController.View.GetChannelColor(
                            $"{mPreName}_I{param.Key.ToString()}"),
                        VectorRange = h.Range
                    };
                    dic["IA"] = h.TextValue;
                    dic["ID"] = h.TextAngle;
                    dataList.Add(data);
                }
            }

            hvcVectorControl.ZoomScale = zoom;
            // When no channel qualifies, the control gets null rather than an empty list.
            hvcVectorControl.HarmonicVectorControlDataList = dataList.Count != 0 ? dataList : null;
        }

        /// <summary>
        /// ボタンクリック
        /// </summary>
        private void BtnChannel_Click(object sender, EventArgs e)
        {
            // Flips the slot's on/off flag, recolours the button to match, then redraws so the
            // vector appears or disappears.
            Button btnClick = sender as Button;
            btnClick.Tag = !(bool)btnClick.Tag;
            this.DrawButtonColor(btnClick);

            UpdateVector(true);
        }

        /// <summary>
        /// ボタンのデータ状態によって色を変更する。
        /// </summary>
        private void DrawButtonColor(Button button)
        {
            // Blue with white text marks an enabled slot; white with black text marks a disabled
            // one.
            if ((bool)button.Tag)
            {
                button.BackColor = Color.Blue;
                button.ForeColor = Color.White;
            }
            else
            {
                button.BackColor = Color.White;
                button.ForeColor = Color.Black;
            }
        }

        /// <summary>
        /// 数値変更イベント
        /// </summary>
        private void NumDegree_ValueChanged(object sender, EventArgs e)
        {
            // The degree is read again inside UpdateVector, so the labels and vectors switch to
            // the new harmonic.
            UpdateVector(true);
        }

        /// <summary>
        /// アンプ系統の選択
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnLine_Click(object sender, EventArgs e)
        {
            // The line button is handed to the selection dialog, and the panels are rebuilt from
            // the button text only when the dialog returns OK.
            using (FormPowerSelectCH f = new FormPowerSelectCH(mController, sender as Button, false))
            {
                if(f.ShowDialog() == DialogResult.OK)
                {
                    this.UpdateLine(sender as Button);
                }
            }
        }

        /// <summary>
        /// チャンネル数取得
        /// </summary>
        /// <param name="channel">チャンネル名</param>
        /// <returns>チャンネル数</returns>
        private int GetChannelNum(string channel)
        {
            // 数字以外を除く正規表現:[^0-9]
            Regex regex = new Regex("[^0-9]");
            // Counts digits only, so any digit in the prefix would also count as a channel.
            return regex.Replace(channel, string.Empty).Length;
        }

        /// <summary>
        /// チャンネル設定
        /// </summary>
        /// <param name="button">選択されたボタン</param>
        private void UpdateLine(Button button)
        {
            // チャンネル数の確認
            Regex regex = new Regex("[^0-9]");
            // Each digit becomes one slot and btnChar[0] is the text before the first underscore;
            // "Pri_CH13" gives slot 0 "Pri_CH1" and slot 1 "Pri_CH3". The text may hold at most
            // three digits, because channelPanels has only keys 0 to 2.
            string cumENo = regex.Replace(button.Text, string.Empty);
            string[] btnChar = Regex.Split(button.Text, "_");

            int index = 0;
            for (; index < cumENo.Length; index ++)
            {
                channelPanels[index].Visible = true;
                this.mChannels[index].Text = $"{btnChar[0]}_CH{cumENo[index]}";
            }
            // Slots past the digit count are hidden; UpdateVector also skips them.
            for (; index < 3; index++)
            {
                channelPanels[index].Visible = false;
            }
            // The slot button texts changed, so the values are fetched again.
            UpdateVector(true);
        }

        /// <summary>
        /// スクリーンショットが押されたイベント
        /// </summary>
        private void BtnScreenShot_Click(object sender, EventArgs e)
        {
            // The dialog chooses the mode and file name and calls back into ScreenShot, which
            // reports success or failure.
            using ( var form = new FormPowerScreenShot(ScreenShot) )
            {
                form.ShowDialog();
            }
        }

        /// <summary>
        /// スクリーンショット実行
        /// </summary>
        /// <param name="saveMode">保存モード</param>
        /// <param name="file_name">ファイル名</param>
        /// <returns></returns>
        private bool ScreenShot(FormPowerScreenShot.SaveMode saveMode, string file_name)
        {
            try
            {
                // Both PNG modes capture pnlVector, which holds the graph and the channel group
                // but not the screenshot button.
                switch (saveMode)
                {
                    case FormPowerScreenShot.SaveMode.PNG_FILE:
                    case FormPowerScreenShot.SaveMode.PNG_CLIPBOARD:
                        {
                            var size = pnlVector.Size;
                            using (var bmp = new Bitmap(size.Width, size.Height))
                            {
                                pnlVector.DrawToBitmap(bmp, new Rectangle(0, 0, size.Width, size.Height));

                                // 保存
                                if (saveMode == FormPowerScreenShot.SaveMode.PNG_FILE)
                                {
                                    // Writes the captured bitmap to the given file in PNG format.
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
                            // The EMF modes also start from a bitmap of the same panel.
                            var size = pnlVector.Size;
                            using (var bmp = new Bitmap(size.Width, size.Height))
                            {
                                pnlVector.DrawToBitmap(bmp, new Rectangle(0, 0, size.Width, size.Height));

                                // 保存
                                if (saveMode == FormPowerScreenShot.SaveMode.EMF_FILE)
                                {
                                    // The image is rendered as a bitmap first, and then drawn into
                                    // a metafile that is written to the file.
                                    FormPowerScreenShot.SaveEmf(pnlVector, bmp, file_name);
                                }
                                else
                                {
                                    // Puts the captured bitmap on the clipboard, as the PNG
                                    // clipboard mode does.
                                    Clipboard.SetImage(bmp);
                                }
                            }
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                // Any failure during capture or saving is shown as a warning and reported to the
                // dialog as false; every other path, including a mode that matches no case,
                // returns true.
                MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, ex.Message);
                return false;
            }
            return true;
        }

        #region コンポーネント
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Vector graph control that also provides the line button, scale combo box and degree
        /// up-down used by this form.
        /// </summary>
        private HarmonicVectorControl hvcVectorControl;
        private GroupBox grpCH;
        private Button btnCH3;
        private Button btnCH2;
        private Button btnCH1;
        private Label lblCH3_ID;
        private Label lblCH3_UD;
        private Label lblCH3_IA_UNIT;
        private Label lblCH3_IA;
        private Label lblCH3_UV_UNIT;
        private Label lblCH3_UV;
        private Label label25;
        private Label label26;
        private Label lblCH2_ID;
        private Label lblCH2_UD;
        private Label lblCH2_IA_UNIT;
        private Label lblCH2_IA;
        private Label lblCH2_UV_UNIT;
        private Label lblCH2_UV;
        private Label label11;
        private Label label12;
        private Label lblCH1_ID;
        private Label lblCH1_UD;
        private Label lblCH1_IA_UNIT;
        private Label lblCH1_IA;
        private Label lblCH1_UV_UNIT;
        private Label lblCH1_UV;
        private Label label2;
        private Label label1;
        private Label lblCH2_ID_UNIT;
        private Label lblCH2_UD_UNIT;
        private Label lblCH1_ID_UNIT;
        private Label lblCH1_UD_UNIT;
        private Label lblCH3_ID_UNIT;
        private Label lblCH3_UD_UNIT;
        private Panel pnlCH3;
        private Panel pnlCH2;
        private Panel pnlCH1;
        private Button btnScreenShot;
        /// <summary>
        /// Container for the graph and the channel group; its whole area is what ScreenShot
        /// captures.
        /// </summary>
        private Panel pnlVector;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer's component container before the base class releases the form.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPowerVector2));
            this.grpCH = new GroupBox();
            this.pnlCH3 = new Panel();
            this.btnCH3 = new Button();
            this.label26 = new Label();
            this.label25 = new Label();
            this.lblCH3_ID_UNIT = new Label();
            this.lblCH3_UV = new Label();
            this.lblCH3_UD_UNIT = new Label();
            this.lblCH3_UV_UNIT = new Label();
            this.lblCH3_ID = new Label();
            this.lblCH3_IA = new Label();
            this.lblCH3_UD = new Label();
            this.lblCH3_IA_UNIT = new Label();
            this.pnlCH2 = new Panel();
            this.btnCH2 = new Button();
            this.label12 = new Label();
            this.label11 = new Label();
            this.lblCH2_UV = new Label();
            this.lblCH2_ID_UNIT = new Label();
            this.lblCH2_UV_UNIT = new Label();
            this.lblCH2_UD_UNIT = new Label();
            this.lblCH2_IA = new Label();
            this.lblCH2_IA_UNIT = new Label();
            this.lblCH2_UD = new Label();
            this.lblCH2_ID = new Label();
            this.pnlCH1 = new Panel();
            this.btnCH1 = new Button();
            this.label1 = new Label();
            this.label2 = new Label();
            this.lblCH1_UV = new Label();
            this.lblCH1_UV_UNIT = new Label();
            this.lblCH1_ID_UNIT = new Label();
            this.lblCH1_IA = new Label();
            this.lblCH1_UD_UNIT = new Label();
            this.lblCH1_IA_UNIT = new Label();
            this.lblCH1_UD = new Label();
            this.lblCH1_ID = new Label();
            this.btnScreenShot = new Button();
            this.pnlVector = new Panel();
            this.hvcVectorControl = new HarmonicVectorControl();
            this.grpCH.SuspendLayout();
            this.pnlCH3.SuspendLayout();
            this.pnlCH2.SuspendLayout();
            this.pnlCH1.SuspendLayout();
            this.pnlVector.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpCH
            // 
            resources.ApplyResources(this.grpCH, "grpCH");
            this.grpCH.Controls.Add(this.pnlCH3);
            this.grpCH.Controls.Add(this.pnlCH2);
            this.grpCH.Controls.Add(this.pnlCH1);
            this.grpCH.Name = "grpCH";
            this.grpCH.TabStop = false;
            // 
            // pnlCH3
            // 
            resources.ApplyResources(this.pnlCH3, "pnlCH3");
            this.pnlCH3.Controls.Add(this.btnCH3);
            this.pnlCH3.Controls.Add(this.label26);
            this.pnlCH3.Controls.Add(this.label25);
            this.pnlCH3.Controls.Add(this.lblCH3_ID_UNIT);
            this.pnlCH3.Controls.Add(this.lblCH3_UV);
            this.pnlCH3.Controls.Add(this.lblCH3_UD_UNIT);
            this.pnlCH3.Controls.Add(this.lblCH3_UV_UNIT);
            this.pnlCH3.Controls.Add(this.lblCH3_ID);
            this.pnlCH3.Controls.Add(this.lblCH3_IA);
            this.pnlCH3.Controls.Add(this.lblCH3_UD);
            this.pnlCH3.Controls.Add(this.lblCH3_IA_UNIT);
            this.pnlCH3.Name = "pnlCH3";
            // 
            // btnCH3
            // 
            resources.ApplyResources(this.btnCH3, "btnCH3");
            this.btnCH3.Name = "btnCH3";
            this.btnCH3.UseVisualStyleBackColor = true;
            this.btnCH3.Click += new EventHandler(this.BtnChannel_Click);
            // 
            // label26
            // 
            resources.ApplyResources(this.label26, "label26");
            this.label26.Name = "label26";
            // 
            // label25
            // 
            resources.ApplyResources(this.label25, "label25");
            this.label25.Name = "label25";
            // 
            // lblCH3_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH3_ID_UNIT, "lblCH3_ID_UNIT");
            this.lblCH3_ID_UNIT.Name = "lblCH3_ID_UNIT";
            // 
            // lblCH3_UV
            // 
            resources.ApplyResources(this.lblCH3_UV, "lblCH3_UV");
            this.lblCH3_UV.Name = "lblCH3_UV";
            // 
            // lblCH3_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH3_UD_UNIT, "lblCH3_UD_UNIT");
            this.lblCH3_UD_UNIT.Name = "lblCH3_UD_UNIT";
            // 
            // lblCH3_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH3_UV_UNIT, "lblCH3_UV_UNIT");
            this.lblCH3_UV_UNIT.Name = "lblCH3_UV_UNIT";
            // 
            // lblCH3_ID
            // 
            resources.ApplyResources(this.lblCH3_ID, "lblCH3_ID");
            this.lblCH3_ID.Name = "lblCH3_ID";
            // 
            // lblCH3_IA
            // 
            resources.ApplyResources(this.lblCH3_IA, "lblCH3_IA");
            this.lblCH3_IA.Name = "lblCH3_IA";
            // 
            // lblCH3_UD
            // 
            resources.ApplyResources(this.lblCH3_UD, "lblCH3_UD");
            this.lblCH3_UD.Name = "lblCH3_UD";
            // 
            // lblCH3_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH3_IA_UNIT, "lblCH3_IA_UNIT");
            this.lblCH3_IA_UNIT.Name = "lblCH3_IA_UNIT";
            // 
            // pnlCH2
            // 
            resources.ApplyResources(this.pnlCH2, "pnlCH2");
            this.pnlCH2.Controls.Add(this.btnCH2);
            this.pnlCH2.Controls.Add(this.label12);
            this.pnlCH2.Controls.Add(this.label11);
            this.pnlCH2.Controls.Add(this.lblCH2_UV);
            this.pnlCH2.Controls.Add(this.lblCH2_ID_UNIT);
            this.pnlCH2.Controls.Add(this.lblCH2_UV_UNIT);
            this.pnlCH2.Controls.Add(this.lblCH2_UD_UNIT);
            this.pnlCH2.Controls.Add(this.lblCH2_IA);
            this.pnlCH2.Controls.Add(this.lblCH2_IA_UNIT);
            this.pnlCH2.Controls.Add(this.lblCH2_UD);
            this.pnlCH2.Controls.Add(this.lblCH2_ID);
            this.pnlCH2.Name = "pnlCH2";
            // 
            // btnCH2
            // 
            resources.ApplyResources(this.btnCH2, "btnCH2");
            this.btnCH2.Name = "btnCH2";
            this.btnCH2.UseVisualStyleBackColor = true;
            this.btnCH2.Click += new EventHandler(this.BtnChannel_Click);
            // 
            // label12
            // 
            resources.ApplyResources(this.label12, "label12");
            this.label12.Name = "label12";
            // 
            // label11
            // 
            resources.ApplyResources(this.label11, "label11");
            this.label11.Name = "label11";
            // 
            // lblCH2_UV
            // 
            resources.ApplyResources(this.lblCH2_UV, "lblCH2_UV");
            this.lblCH2_UV.Name = "lblCH2_UV";
            // 
            // lblCH2_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH2_ID_UNIT, "lblCH2_ID_UNIT");
            this.lblCH2_ID_UNIT.Name = "lblCH2_ID_UNIT";
            // 
            // lblCH2_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH2_UV_UNIT, "lblCH2_UV_UNIT");
            this.lblCH2_UV_UNIT.Name = "lblCH2_UV_UNIT";
            // 
            // lblCH2_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH2_UD_UNIT, "lblCH2_UD_UNIT");
            this.lblCH2_UD_UNIT.Name = "lblCH2_UD_UNIT";
            // 
            // lblCH2_IA
            // 
            resources.ApplyResources(this.lblCH2_IA, "lblCH2_IA");
            this.lblCH2_IA.Name = "lblCH2_IA";
            // 
            // lblCH2_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH2_IA_UNIT, "lblCH2_IA_UNIT");
            this.lblCH2_IA_UNIT.Name = "lblCH2_IA_UNIT";
            // 
            // lblCH2_UD
            // 
            resources.ApplyResources(this.lblCH2_UD, "lblCH2_UD");
            this.lblCH2_UD.Name = "lblCH2_UD";
            // 
            // lblCH2_ID
            // 
            resources.ApplyResources(this.lblCH2_ID, "lblCH2_ID");
            this.lblCH2_ID.Name = "lblCH2_ID";
            // 
            // pnlCH1
            // 
            resources.ApplyResources(this.pnlCH1, "pnlCH1");
            this.pnlCH1.Controls.Add(this.btnCH1);
            this.pnlCH1.Controls.Add(this.label1);
            this.pnlCH1.Controls.Add(this.label2);
            this.pnlCH1.Controls.Add(this.lblCH1_UV);
            this.pnlCH1.Controls.Add(this.lblCH1_UV_UNIT);
            this.pnlCH1.Controls.Add(this.lblCH1_ID_UNIT);
            this.pnlCH1.Controls.Add(this.lblCH1_IA);
            this.pnlCH1.Controls.Add(this.lblCH1_UD_UNIT);
            this.pnlCH1.Controls.Add(this.lblCH1_IA_UNIT);
            this.pnlCH1.Controls.Add(this.lblCH1_UD);
            this.pnlCH1.Controls.Add(this.lblCH1_ID);
            this.pnlCH1.Name = "pnlCH1";
            // 
            // btnCH1
            // 
            resources.ApplyResources(this.btnCH1, "btnCH1");
            this.btnCH1.Name = "btnCH1";
            this.btnCH1.UseVisualStyleBackColor = true;
            this.btnCH1.Click += new EventHandler(this.BtnChannel_Click);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // lblCH1_UV
            // 
            resources.ApplyResources(this.lblCH1_UV, "lblCH1_UV");
            this.lblCH1_UV.Name = "lblCH1_UV";
            // 
            // lblCH1_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH1_UV_UNIT, "lblCH1_UV_UNIT");
            this.lblCH1_UV_UNIT.Name = "lblCH1_UV_UNIT";
            // 
            // lblCH1_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH1_ID_UNIT, "lblCH1_ID_UNIT");
            this.lblCH1_ID_UNIT.Name = "lblCH1_ID_UNIT";
            // 
            // lblCH1_IA
            // 
            resources.ApplyResources(this.lblCH1_IA, "lblCH1_IA");
            this.lblCH1_IA.Name = "lblCH1_IA";
            // 
            // lblCH1_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH1_UD_UNIT, "lblCH1_UD_UNIT");
            this.lblCH1_UD_UNIT.Name = "lblCH1_UD_UNIT";
            // 
            // lblCH1_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH1_IA_UNIT, "lblCH1_IA_UNIT");
            this.lblCH1_IA_UNIT.Name = "lblCH1_IA_UNIT";
            // 
            // lblCH1_UD
            // 
            resources.ApplyResources(this.lblCH1_UD, "lblCH1_UD");
            this.lblCH1_UD.Name = "lblCH1_UD";
            // 
            // lblCH1_ID
            // 
            resources.ApplyResources(this.lblCH1_ID, "lblCH1_ID");
            this.lblCH1_ID.Name = "lblCH1_ID";
            // 
            // btnScreenShot
            // 
            resources.ApplyResources(this.btnScreenShot, "btnScreenShot");
            this.btnScreenShot.Name = "btnScreenShot";
            this.btnScreenShot.UseVisualStyleBackColor = true;
            // 
            // pnlVector
            // 
            resources.ApplyResources(this.pnlVector, "pnlVector");
            this.pnlVector.Controls.Add(this.grpCH);
            this.pnlVector.Controls.Add(this.hvcVectorControl);
            this.pnlVector.Name = "pnlVector";
            // 
            // hvcVectorControl
            // 
            resources.ApplyResources(this.hvcVectorControl, "hvcVectorControl");
            this.hvcVectorControl.HarmonicVectorControlDataList = null;
            this.hvcVectorControl.Name = "hvcVectorControl";
            this.hvcVectorControl.ZoomScale = 1D;
            // 
            // FormPowerVector2
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.btnScreenShot);
            this.Controls.Add(this.pnlVector);
            this.HideOnClose = true;
            this.Name = "FormPowerVector2";
            this.Load += new EventHandler(this.FormPowerVector_Load);
            this.grpCH.ResumeLayout(false);
            this.pnlCH3.ResumeLayout(false);
            this.pnlCH3.PerformLayout();
            this.pnlCH2.ResumeLayout(false);
            this.pnlCH2.PerformLayout();
            this.pnlCH1.ResumeLayout(false);
            this.pnlCH1.PerformLayout();
            this.pnlVector.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
