/*
 * A numeric text box with a unit label. Value parses the text with the invariant culture and
 * returns NaN when parsing fails; the setter writes scientific notation. Typing is filtered to
 * number characters, and Validating keeps focus in the box until the text parses.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms;
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels.View
{
    /// <summary>数値入力と単位表示で構成されるコントロール </summary>
    public partial class UnitValueControl : UserControl
    {
        private const string E_FORMAT = "0.0000E+00";
        /// <summary>
        /// The allowed characters are the digits, the signs, '.', uppercase 'E' and backspace.
        /// </summary>
        private const string VALIDATE_TEXT = "0123456789-+.E\b";

        /// <summary>単位</summary>
        public string Unit { set => this.lblUnit.Text = value; }

        public Double Value
        {
            get
            {
                double ret;
                if (double.TryParse(this.tbxNum.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out ret))
                {
                    return ret;
                }

                return Double.NaN;
            }

            set
            {
                // Example: 1234.5 becomes "1.2345E+03".
                this.tbxNum.Text = value.ToString(E_FORMAT, CultureInfo.InvariantCulture);
            }
        }


        public UnitValueControl()
        {
            this.InitializeComponent();
            this.InitializeControl();
        }

        /// <summary>コントロールの初期化処理</summary>
        private void InitializeControl()
        {
            // デザインモードでは実行しない
            if (!this.DesignMode)
            {
                // Outside design mode, passes the unit label to GuiUtility.UpdateGuiUnitFont.
                GuiUtility.UpdateGuiUnitFont(new Control[] {
                    this.lblUnit,
                });
            }
        }

        /// <summary>ロードイベント</summary>
        private void UnitValueControl_Load(object sender, EventArgs e)
        {
            this.tbxNum.ImeMode = ImeMode.Disable;
            // Because this runs on Load, a Unit assigned before the control loads is erased, so
            // set Unit afterwards.
            this.lblUnit.Text = string.Empty; //IDEプレビュー対策
        }

        /// <summary>バリデーション</summary>
        private void TbxNum_Validating(object sender, CancelEventArgs e)
        {
            double ret;
            if (!double.TryParse(this.tbxNum.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out ret))
            {
                // Cancelling the event keeps focus in the box until the text parses.
                e.Cancel = true;
            }
        }

        /// <summary>キーボード入力制限</summary>
        private void TbxNum_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (VALIDATE_TEXT.IndexOf(e.KeyChar) < 0)
            {
                e.Handled = true;
            }
        }
    }
}
