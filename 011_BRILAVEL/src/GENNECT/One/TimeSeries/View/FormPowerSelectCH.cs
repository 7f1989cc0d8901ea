/*
 * Lets the user pick one primary- or secondary-side channel button and hands back its prefixed
 * text. The constructor removes the secondary tab when the model reports no secondary side. On
 * load, every grid button is either given a "Pri_" or "Sec_" prefix or hidden, and its enabled
 * state follows the saved wire setting. A click stores the text in SelectCH, copies it to the
 * caller's button and closes the dialog with OK.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Setting;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 設備のCH選択
    /// </summary>
    public partial class FormPowerSelectCH : Form
    {
        /// <summary>
        /// メインビューコントローラ(生成時の引数から取得)
        /// </summary>
        private MainViewController mController;
        /// <summary>
        /// 設備選択に配置するボタン(生成時の引数から取得)
        /// </summary>
        private Button mButton;
        /// <summary>
        /// ボタンの数を選択画面で必要なもに絞り込む
        /// </summary>
        private bool mDefaultOnly;

        /// <summary>
        /// Stays null until a channel button is clicked, so callers should read it only after
        /// ShowDialog returns OK.
        /// </summary>
        public string SelectCH = null;

        public FormPowerSelectCH(MainViewController controller, Button button, bool default_only = false)
        {
            mController = controller;
            mButton = button;
            mDefaultOnly = default_only;

            InitializeComponent();

            // The secondary tab is added last in InitializeComponent, so removing the tab at Count
            // - 1 removes it; this must run after InitializeComponent has built the tabs.
            if (!mController.Model.PowerDegreeManager.IsSecondary)
            {
                this.tbcChannels.TabPages.RemoveAt(this.tbcChannels.TabPages.Count - 1);
            }
        }

        private void FormPowerSelectCH_Load(object sender, System.EventArgs e)
        {
            WireDataSetting setting = WireDataSetting.LoadSetting();

            for (int i = 0; i < this.tlpPrimary.Controls.Count; i++)
            {
                Button btn = this.tlpPrimary.Controls[i] as Button;
                if (btn != null)
                {
                    // When mDefaultOnly is true, only buttons whose resource text is exactly three
                    // characters long are kept and all others are hidden; when it is false, every
                    // button is kept.
                    if (3 == btn.Text.Length || false == mDefaultOnly)
                    {
                        // The prefix is added before the checks so that IsValidateCH and
                        // IsChannelValid both receive the prefixed name.
                        btn.Text = "Pri_" + btn.Text;
                        if (setting.IsValidateCH(btn.Text))
                        {
                            // Enabled changes only for names that IsValidateCH accepts; any other
                            // button keeps its designer state.
                            btn.Enabled = WireDataSetting.LoadSetting().IsChannelValid(btn.Text);
                        }
                    }
                    else
                    {
                        btn.Visible = false;
                    }
                }
            }

            for (int i = 0; i < this.tlpSecondary.Controls.Count; i++)
            {
                Button btn = this.tlpSecondary.Controls[i] as Button;
                if (btn != null)
                {
                    if (3 == btn.Text.Length || false == mDefaultOnly)
                    {
                        btn.Text = "Sec_" + btn.Text;
                        if (setting.IsValidateCH(btn.Text))
                        {
                            btn.Enabled = WireDataSetting.LoadSetting().IsChannelValid(btn.Text);
                        }
                    }
                    else
                    {
                        btn.Visible = false;
                    }
                }
            }
        }

        /// <summary>
        /// 一次側CHボタンクリック
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        private void BtnPrimary_Click(object sender, System.EventArgs e)
        {
            // Only the primary grid's buttons are wired to this handler, so sender is one of them.
            Button btn = sender as Button;

            this.SelectCH = btn.Text;

            if (this.mButton != null)
            {
                // ボタン表示
                mButton.Text = this.SelectCH;
            }

            // Setting DialogResult closes the modal dialog, and ShowDialog returns OK.
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// 二次側CHボタンクリック
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        private void BtnSecondary_Click(object sender, System.EventArgs e)
        {
            Button btn = sender as Button;

            this.SelectCH = btn.Text;

            if (this.mButton != null)
            {
                // ボタン表示
                mButton.Text = this.SelectCH;
            }

            DialogResult = DialogResult.OK;
        }
    }
}
