using System.Linq;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Textbox
{
    /// <summary>
    /// Password text box checking the password rules of the cloud sign-up
    /// (Msg_Cloud_PwdTooShort, Msg_Cloud_PwdNotContainLetters, Msg_Cloud_Pwd_InvalidFormat).
    /// </summary>
    public class PasswordTextBoxEx : CustomWatermarkTextBox
    {
        /// <summary>
        /// Minimum length of a password.
        /// </summary>
        public const int MinLength = 8;

        /// <summary>
        /// Rule 1: at least MinLength characters.
        /// </summary>
        public bool ValidateCondition1()
        {
            return this.Text.Length >= MinLength;
        }

        /// <summary>
        /// Rule 2: at least one upper case letter, one lower case letter and one number.
        /// </summary>
        public bool ValidateCondition2(out bool hasUpper, out bool hasLower, out bool hasNumber)
        {
            hasUpper = this.Text.Any(c => c >= 'A' && c <= 'Z');
            hasLower = this.Text.Any(c => c >= 'a' && c <= 'z');
            hasNumber = this.Text.Any(c => c >= '0' && c <= '9');
            return hasUpper && hasLower && hasNumber;
        }

        /// <summary>
        /// Rule 3: only printable ASCII characters, no blanks.
        /// </summary>
        public bool ValidateCondition3()
        {
            return this.Text.Length > 0 && this.Text.All(c => c > ' ' && c < (char)0x7f);
        }
    }
}
