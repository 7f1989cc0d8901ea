/*
 * Shows a dialog where the user picks a sync source by clicking one of the buttons built at load
 * time from fixed string tables. The constructor stores a channel prefix and a flag that chooses
 * between two option tables. The load handler fills flpUnits and flpOption, putting a blank panel
 * wherever a table entry is empty so the remaining buttons keep their grid positions. A click
 * stores the button text in SyncText and ends the dialog with OK, and the caller reads SyncText
 * afterwards.
 */
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 同期元
    /// 同期表構成の(CH)を押下する際
    /// ダイアログで同期元を選択したときの処理
    /// </summary>
    public partial class FormSyncSource : Form
    {
        #region "プロパティフィールド"
        /// <summary>
        /// 同期元のフォーカスI/F
        /// </summary>
        private string[] listUnits = new string[] {"U1","U2","U3","U4","U5","U6","U7","U8" ,"DC",string.Empty,string.Empty,string.Empty,
                                                   "I1","I2","I3","I4","I5","I6","I7","I8"};


        /// <summary>
        /// 同期元のフォーカスオプション
        /// </summary>
        private string[] listOption = new string[] { "Ext1", "Ext2", "Ext3", "Ext4", "Zph1", string.Empty, "Zph3", string.Empty, "CHB", "CHD", "CHF", "CHH" };

        /// <summary>
        /// 同期元のフォーカスオプション (PW4001用)
        /// </summary>
        private string[] listOption_PW4001 = new string[] { "Ext1", "Ext2", string.Empty, string.Empty, "Zph1", string.Empty, string.Empty, string.Empty, "CHB", "CHD", string.Empty, string.Empty };

        /// <summary>
        /// 選択したタイムタブの情報をセット
        /// (同期ブロックを押下しなければ)
        /// </summary>
        private string selectCH = "Pri";
        #endregion

        /// <summary>
        /// 外部へ渡す文字列
        /// </summary>
        public string SyncText = string.Empty;

        public bool isPW4001Data;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public FormSyncSource(string ps, bool isPW4001)
        {
            // Set before the form is shown because the load handler reads both values.
            this.selectCH = ps;
            this.isPW4001Data = isPW4001;

            InitializeComponent();
        }

        #region "Eventハンドル"

        /// <summary>
        ///  フォームロード イベント
        /// </summary>
        private void FormSyncSource_Load(object sender, EventArgs e)
        {
            // This stays zero-sized until a button is added, and each blank panel copies the size
            // of the most recent button.
            var size = new System.Drawing.Size();

            for (int i = 0; i < this.listUnits.Length; i++)
            {
                if (!string.IsNullOrEmpty(this.listUnits[i]))
                {
                    var btn = new Button();
                    btn.Text = this.listUnits[i];
                    btn.Click += Button_Click;

                    // Only unit entries are checked against the settings, so option buttons are
                    // always enabled.
                    if (btn.Text[0] == 'U' || btn.Text[0] == 'I')
                    {
                        // The second character of the label is the channel digit: with prefix
                        // "Pri", both "U3" and "I3" give "Pri_CH3", so they share one validity
                        // check.
                        var ch = string.Format("{0}_CH{1}", this.selectCH, btn.Text[1]);
                        if (!Setting.WireDataSetting.LoadSetting().IsChannelValid(ch))
                        {
                            // The button is kept in the layout but disabled, so the grid does not
                            // shift.
                            btn.Enabled = false;
                        }
                    }

                    this.flpUnits.Controls.Add(btn);
                    // After "DC" this is DC's size, so the three blanks that follow take it; after
                    // the loop it is I8's size, which the option blanks reuse.
                    size = btn.Size;
                }
                else
                {
                    var panel = new Panel();
                    panel.Size = size;
                    this.flpUnits.Controls.Add(panel);
                }
            }
            // Both option tables hold twelve entries, with blanks where an option does not exist,
            // so shared options stay in the same place.
            if (isPW4001Data)
            {
                for (int i = 0; i < listOption_PW4001.Length; i++)
                {
                    if (!string.IsNullOrEmpty(this.listOption_PW4001[i]))
                    {
                        var btn = new Button();
                        btn.Text = this.listOption_PW4001[i];
                        btn.Click += Button_Click;

                        this.flpOption.Controls.Add(btn);
                    }
                    else
                    {
                        var panel = new Panel();
                        panel.Size = size;
                        this.flpOption.Controls.Add(panel);
                    }
                }
            }
            else
            {
                for (int i = 0; i < this.listOption.Length; i++)
                {
                    if (!string.IsNullOrEmpty(this.listOption[i]))
                    {
                        var btn = new Button();
                        btn.Text = this.listOption[i];
                        btn.Click += Button_Click;

                        this.flpOption.Controls.Add(btn);
                    }
                    else
                    {
                        var panel = new Panel();
                        panel.Size = size;
                        this.flpOption.Controls.Add(panel);
                    }
                }
            }
        }

        /// <summary>
        /// 選択時、ダイアログを閉じる
        /// </summary>
        private void Button_Click(object sender, EventArgs e)
        {
            // Holds the button label, for example "U3" or "Ext1".
            this.SyncText = (sender as Button).Text;
            // Setting DialogResult on a modal form closes it.
            this.DialogResult = DialogResult.OK;
        }
        #endregion
    }
}
