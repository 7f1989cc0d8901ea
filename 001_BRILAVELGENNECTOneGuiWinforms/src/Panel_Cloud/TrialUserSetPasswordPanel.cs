/*
 * Collects a new password and its confirmation for the owning login form. Each edit to the
 * password runs three checks on it, turns each check label red or black, and sets a matching error
 * provider. The execute button looks enabled only when no provider reports an error and both
 * fields hold the same text. Button clicks are passed on as events; the owner can reset the
 * fields, show an error message, set the button state itself, and read the password.
 */
using System;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Gui.Winforms.Button;
using BRILAVEL.GENNECT.One.Gui.Winforms.Textbox;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud
{
    public partial class TrialUserSetPasswordPanel : UserControl
    {
        /// <summary>
        /// Executes button click event.
        /// BtnExeStep3 : Call by CloudLoginForm.SetPasssword Panel
        /// </summary>
        public event EventHandler BtnExeStep3ClickEvent;

        /// <summary>
        /// Cancel button click event.
        /// BtnCancel : Call by CloudLoginForm.SetPasssword Panel
        /// </summary>
        public event EventHandler BtnCancelStep3ClickEvent;

        /// <summary>
        /// Constructor
        /// </summary>
        public TrialUserSetPasswordPanel()
        {
            InitializeComponent();
            this.tbxPassword.UseSystemPasswordChar = true;
            this.tbxConfirmPassword.UseSystemPasswordChar = true;
            // The providers made by the designer are replaced here. The three check providers show
            // their icon to the left, and the confirmation provider shows it to the right.
            errorProviderEx1 = new ErrorProviderEx(ErrorIconAlignment.MiddleLeft);
            errorProviderEx2 = new ErrorProviderEx(ErrorIconAlignment.MiddleLeft);
            errorProviderEx3 = new ErrorProviderEx(ErrorIconAlignment.MiddleLeft);
            errorConfirmPwd = new ErrorProviderEx(ErrorIconAlignment.MiddleRight);

            chkIsDisplayPassword.CheckedChanged += new EventHandler(chkIsDisplayPassword_CheckedChanged);
            tbxPassword.TextChanged += new EventHandler(this.TbxPassword_TextChanged);
            tbxConfirmPassword.TextChanged += new EventHandler(TbxConfirmPassword_TextChanged);
            btnExeStep3.Click += new EventHandler(this.BtnExeStep3_Click);
            btnCancel.Click += new EventHandler(this.BtnCancel_Click);

            // Until both fields qualify, the execute button starts out looking disabled.
            btnExeStep3.ChangeLikeEnabled(false);
        }

        private void BtnCancel_Click(object sender, EventArgs e)
        {
            // The click is forwarded with the button as sender; nothing happens if no handler is
            // attached.
            if (this.BtnCancelStep3ClickEvent != null)
            {
                this.BtnCancelStep3ClickEvent(sender, e);
            }
        }

        private void TbxConfirmPassword_TextChanged(object sender, EventArgs e)
        {
            // This is the same gate as at the end of the password handler. Both handlers need it
            // because editing either field can make the two texts match or differ. For example, if
            // the password is "Abc123xy", typing the confirmation a character at a time keeps the
            // button disabled until the eighth character makes the texts equal.
            if (errorConfirmPwd.isError == false && errorProviderEx1.isError == false && errorProviderEx2.isError == false && errorProviderEx3.isError == false && tbxPassword.Text == tbxConfirmPassword.Text)
            {
                btnExeStep3.ChangeLikeEnabled(true);
            }
            else
            {
                btnExeStep3.ChangeLikeEnabled(false);
            }
        }

        /// <summary>
        /// Events when the password is modified
        /// </summary>
        private void TbxPassword_TextChanged(object sender, EventArgs e)
        {

            // Each condition is handled separately, so every failing rule is marked at once rather
            // than only the first.
            if (tbxPassword.ValidateCondition1() == false)
            {
                lblCheck1.ForeColor = System.Drawing.Color.Red;
                errorProviderEx1.SetErrorState(lblCheck1, "Error");
            }
            else
            {
                lblCheck1.ForeColor = System.Drawing.Color.Black;
                errorProviderEx1.SetOKState(lblCheck1, "OK");
            }

            bool result1, result2, result3;
            // Only the overall result of condition 2 is used; the three out values are not read.
            if (tbxPassword.ValidateCondition2(out result1, out result2, out result3) == false)
            {
                lblCheck2.ForeColor = System.Drawing.Color.Red;
                errorProviderEx2.SetErrorState(lblCheck2, "Error");
            }
            else
            {
                lblCheck2.ForeColor = System.Drawing.Color.Black;
                errorProviderEx2.SetOKState(lblCheck2, "OK");
            }

            if (tbxPassword.ValidateCondition3() == false)
            {
                lblCheck3.ForeColor = System.Drawing.Color.Red;
                errorProviderEx3.SetErrorState(lblCheck3, "Error");
            }
            else
            {
                lblCheck3.ForeColor = System.Drawing.Color.Black;
                errorProviderEx3.SetOKState(lblCheck3, "OK");
            }

            // This runs after the three provider updates above, so it reads whatever states those
            // calls have just set.
            if (errorConfirmPwd.isError == false && errorProviderEx1.isError == false && errorProviderEx2.isError == false && errorProviderEx3.isError == false && tbxPassword.Text == tbxConfirmPassword.Text)
            {
                btnExeStep3.ChangeLikeEnabled(true);
            }
            else
            {
                btnExeStep3.ChangeLikeEnabled(false);
            }
        }

        private void BtnExeStep3_Click(object sender, EventArgs e)
        {
            if (this.BtnExeStep3ClickEvent != null)
            {
                this.BtnExeStep3ClickEvent(sender, e);
            }
        }

        /// <summary>
        /// Initialize the control information on this panel
        /// </summary>
        public void InitializeControlValue()
        {
            // Clearing a non-empty field raises TextChanged, which runs the checks again. The
            // button is then forced to the disabled look regardless.
            tbxPassword.Text = string.Empty;
            tbxConfirmPassword.Text = string.Empty;
            btnExeStep3.ChangeLikeEnabled(false);
        }

        /// <summary>
        /// Specify an error message
        /// </summary>
        public void SetErrorMessage(string message)
        {
            lblErrorMessage.Text = message;
        }

        /// <summary>
        /// Address/Password setting OK button Enable/Disable Setting
        /// </summary>
        public void SetBtnEnabled(bool flag)
        {
            // This overrides the gate the text handlers compute, but only until the next edit to
            // either field.
            btnExeStep3.ChangeLikeEnabled(flag);
        }

        /// <summary>
        /// Enter Password field value acquisition
        /// </summary>
        public string GetPassword()
        {
            // Only the first field is returned. A matching confirmation is enforced only through
            // the button gate.
            return tbxPassword.Text;
        }

        #region // Event
        private void chkIsDisplayPassword_CheckedChanged(object sender, EventArgs e)
        {
            // When the box is checked, both fields show plain text; unchecking masks them again.
            tbxPassword.UseSystemPasswordChar = !chkIsDisplayPassword.Checked;
            tbxConfirmPassword.UseSystemPasswordChar = !chkIsDisplayPassword.Checked;
        }
        #endregion
    }
}
