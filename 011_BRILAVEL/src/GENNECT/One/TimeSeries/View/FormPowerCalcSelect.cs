/*
 * Modal dialog for choosing one of three power calculation methods, reported as SelectKind (0, 1
 * or 2), plus a channel type in DataChennelType. The constructor picks the starting radio button
 * from whether footer info exists. Set_SelectKind turns the checked button into SelectKind before
 * OK closes the dialog or the option dialog opens.
 */
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class FormPowerCalcSelect : Form
    {
        /// <summary>
        /// 0, 1 and 2 match the first, second and third radio button; callers read it after the
        /// dialog returns OK.
        /// </summary>
        public int SelectKind { get; set; }
        public int DataChennelType { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="cmfExist">フッタ情報チェック結果</param>
        public FormPowerCalcSelect(bool cmfExist)
        {
            InitializeComponent();

            // Without footer info the first option is disabled and the second is preselected, so
            // SelectKind starts at 1 instead of 0.
            if (cmfExist)
            {
                // ファイルにフッタ情報が存在した場合
                rbtnPowerCalcSelect1.Enabled = true;
                rbtnPowerCalcSelect2.Enabled = true;
                rbtnPowerCalcSelect3.Enabled = true;
                rbtnPowerCalcSelect1.Checked = true;
                rbtnPowerCalcSelect2.Checked = false;
                rbtnPowerCalcSelect3.Checked = false;
                SelectKind = 0;
            }
            else
            {
                // ファイルにフッタ情報が存在しない場合
                rbtnPowerCalcSelect1.Enabled = false;
                rbtnPowerCalcSelect2.Enabled = true;
                rbtnPowerCalcSelect3.Enabled = true;
                rbtnPowerCalcSelect1.Checked = false;
                rbtnPowerCalcSelect2.Checked = true;
                rbtnPowerCalcSelect3.Checked = false;
                SelectKind = 1;
            }

            // BtbOK押下時の初期チャンネルは表示なし
            DataChennelType = 0;

            // オプションボタンを非表示にする
            btnOption.Visible = false;

            // 算出方法を保存
            Set_SelectKind();
        }


        /// <summary>
        /// 選択中の算出方法を保存する
        /// （最終的なデータ解析に利用する）
        /// </summary>
        private void Set_SelectKind()
        {
            // Any state where neither the first nor the second button is checked yields 2. That
            // branch also resets DataChennelType to 0, discarding a channel chosen earlier in the
            // option dialog.
            if (rbtnPowerCalcSelect1.Checked)
            {
                // フッタ情報を利用して読み込む
                SelectKind = 0;

            }
            else if (rbtnPowerCalcSelect2.Checked)
            {
                // 編集した設定値にて算出する
                SelectKind = 1;
            }
            else
            {
                // 算出チャンネルをユーザーが指定し算出する
                SelectKind = 2;

                // 「算出チャンネルをユーザーが指定」選択時は、「設定なし」を表示します
                DataChennelType = 0;
            }
        }

        /// <summary>
        /// OKボタンクリックイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtbOK_Click(object sender, EventArgs e)
        {
            // Checking a radio button does not update SelectKind by itself, so the buttons are
            // read again here before closing.
            Set_SelectKind();
            DialogResult = DialogResult.OK;
            Close();
        }

        /// <summary>
        /// キャンセルボタンクリックイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnCancel_Click(object sender, EventArgs e)
        {
            // SelectKind and DataChennelType keep their last values on cancel, so callers must
            // check DialogResult before using them.
            DialogResult = DialogResult.Cancel;
            Close();
        }


        private void BtnOption_Click(object sender, EventArgs e)
        {
            Set_SelectKind();

            // The current kind and channel type are passed in. DataChennelType changes only when
            // the option dialog returns OK, and the using block disposes it either way.
            using (FormPowerCalcOption fpco = new FormPowerCalcOption(DataChennelType, SelectKind))
            {
                if (fpco.ShowDialog() == DialogResult.OK)
                {
                    DataChennelType = fpco.SelectDataChannelType;
                }
            }
        }
    }
}
