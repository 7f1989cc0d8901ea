/*
 * Shows a dialog in which the user picks one measurement channel button for the primary instrument
 * and, when the model has a secondary instrument, for the secondary one. On Load, table panels are
 * filled with generated buttons, and each button is enabled or disabled from the wire settings.
 * Every button, the Off buttons included, shares Button_Click. That handler writes the choice into
 * the parent button passed to the constructor (Tag as a flag, Text as the label) and ends the
 * dialog with OK, so the caller reads the result from that button.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Setting;
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 電力ch選択画面
    /// </summary>
    public partial class FormPowerSelectCH2 : Form
    {
        /// <summary>メイン画面のコントローラ</summary>
        private MainViewController mController;
        /// <summary>親画面の電力選択ボタン</summary>
        private Button mButton;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="controller"></param>
        /// <param name="button">親画面の電力選択ボタン</param>
        public FormPowerSelectCH2(MainViewController controller, Button button)
        {
            // These are stored before InitializeComponent; Load reads mController and Button_Click
            // writes into mButton.
            this.mController = controller;
            this.mButton = button;

            this.InitializeComponent();
        }

        /// <summary>
        /// 読み込み時のイベント
        /// </summary>
        /// <param name="sender">イベント発火したオブジェクト</param>
        /// <param name="e">イベントの情報</param>
        private void FormPowerSelectCH2_Load(object sender, EventArgs e)
        {
            // The result is discarded here; the channel checks below call LoadSetting again for
            // each button.
            WireDataSetting.LoadSetting();

            // The tags must be set before the panels are filled, because the fill methods read
            // panel.Tag to build keys such as "Pri_CH3"; a missing tag would interpolate as empty
            // and give "_CH3".
            this.tlpPU.Tag  =
                this.tlpPI.Tag  =
                this.tlpPP.Tag  = "Pri";
            this.tlpSU.Tag  =
                this.tlpSI.Tag  =
                this.tlpSP.Tag  = "Sec";

            this.Channel8CHAdd("U", this.tlpPU);
            this.Channel8CHAdd("I", this.tlpPI);

            this.ChannelAdd(PowerDegreeManager.InstrumentPrimary, "P", this.tlpPP);
            // The tab's Tag becomes the prefix of the parent button's text in Button_Click.
            this.tabPrimary.Tag = PowerDegreeManager.InstrumentPrimary;

            if (this.mController.Model.PowerDegreeManager.IsSecondary)
            {
                this.Channel8CHAdd("U", this.tlpSU);
                this.Channel8CHAdd("I", this.tlpSI);
                this.ChannelAdd(PowerDegreeManager.InstrumentSecondary, "P", this.tlpSP);
                
                this.tabSecondary.Tag = PowerDegreeManager.InstrumentSecondary;
            }
            else
            {
                // Removing the tab leaves only the primary page, so SelectedIndex can then only
                // point at it.
                this.tbcChannel.TabPages.Remove(this.tabSecondary);
            }

            // The Off buttons share the channel handler, which tells them apart by reference.
            this.btnPOff.Click += this.Button_Click;
            this.btnSOff.Click += this.Button_Click;
        }

        /// <summary>
        /// 単独測定ボタンを追加する（行固定）
        /// </summary>
        /// <param name="prefix">ボタンの名前の接頭</param>
        /// <param name="panel">配置するテーブルレイアウトパネル</param>
        private void Channel8CHAdd(string prefix, TableLayoutPanel panel)
        {
            var psmode = panel.Tag as string;

            // This fills row 0 with eight buttons, one per column, with TabIndex matching the
            // column.
            for (int i = 0; i < 8; i++)
            {
                Button btn = new Button
                {
                    Text = prefix + (i + 1).ToString(),
                    Dock = DockStyle.Fill,
                    Margin = System.Windows.Forms.Padding.Empty,
                    TabIndex = i,
                };
                panel.Controls.Add(btn, i, 0);
                btn.Click += this.Button_Click;

                var channel = $"{psmode}_CH{i + 1}";
                // For example, panel tag "Sec" and i = 2 give the key "Sec_CH3".
                btn.Enabled = WireDataSetting.LoadSetting().IsChannelValid(channel);
            }
        }

        /// <summary>
        /// 全ch測定ボタンを追加する。
        /// </summary>
        /// <param name="psmode">接続形態</param>
        /// <param name="prefix">ボタンの名前の接頭</param>
        /// <param name="panel">配置するテーブルレイアウトパネル</param>
        private void ChannelAdd(string psmode, string prefix, TableLayoutPanel panel)
        {
            // This instance serves the pair and triple checks; the single-channel checks reload
            // the settings per button.
            var setting = WireDataSetting.LoadSetting();
            var panelMode = panel.Tag as string;

            for (int i = 0; i < 8; i++)
            {
                Button btn = new Button
                {
                    Text = prefix + (i + 1).ToString(),
                    Dock = DockStyle.Fill,
                    Margin = System.Windows.Forms.Padding.Empty,
                    TabIndex = i,
                };
                panel.Controls.Add(btn, i, 0);
                btn.Click += this.Button_Click;

                // Single buttons are keyed by the panel tag through IsChannelValid, while the
                // combined rows below are keyed by the psmode argument through IsValidateCH.
                var channel = $"{panelMode}_CH{i + 1}";
                btn.Enabled = WireDataSetting.LoadSetting().IsChannelValid(channel);
            }

            // Row 1 holds seven adjacent pairs: i = 0 gives "12" and i = 6 gives "78", with
            // TabIndex continuing from 8 to 14.
            for (int i = 0; i < 7; i++)
            {
                var number = (i + 1).ToString() + (i + 2).ToString();
                Button btn = new Button
                {
                    Text = prefix + number,
                    Dock = DockStyle.Fill,
                    Margin = System.Windows.Forms.Padding.Empty,
                    TabIndex = i + 8,
                };
                panel.Controls.Add(btn, i, 1);
                btn.Click += this.Button_Click;

                if (!setting.IsValidateCH($"{psmode}_CH{number}"))
                {
                    btn.Enabled = false;
                }
            }

            // Row 2 holds six adjacent triples: i = 0 gives "123" and i = 5 gives "678", with
            // TabIndex 15 to 20.
            for (int i = 0; i < 6; i++)
            {
                var number = (i + 1).ToString() + (i + 2).ToString() + (i + 3).ToString();
                Button btn = new Button
                {
                    Text = prefix + number,
                    Dock = DockStyle.Fill,
                    Margin = System.Windows.Forms.Padding.Empty,
                    TabIndex = i + 15,
                };
                panel.Controls.Add(btn, i, 2);
                btn.Click += this.Button_Click;

                if (!setting.IsValidateCH($"{psmode}_CH{number}"))
                {
                    btn.Enabled = false;
                }
            }
        }

        /// <summary>ButtonクリックのOKボタンイベント</summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Button_Click(object sender, EventArgs e)
        {
            Button btn = sender as Button;

            // An Off button only clears the flag and leaves the parent button's text as it was.
            if (sender == this.btnPOff || sender == this.btnSOff)
            {
                this.mButton.Tag = false;
            }
            else
            {
                this.mButton.Tag = true;
                // The label is the selected tab's instrument tag, "_", and the button text, for
                // example tag + "_P12".
                this.mButton.Text = this.tbcChannel.TabPages[this.tbcChannel.SelectedIndex].Tag + "_" + btn.Text;
            }

            // Setting DialogResult on a form shown with ShowDialog closes it.
            this.DialogResult = DialogResult.OK;
        }
    }
}
