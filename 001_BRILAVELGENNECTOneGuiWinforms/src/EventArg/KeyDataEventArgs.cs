using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.EventArg
{
    /// <summary>
    /// Carries the key data of a KeyDown/KeyUp handled in ProcessCmdKey.
    /// </summary>
    public class KeyDataEventArgs : EventArgs
    {
        /// <summary>
        /// Key code with the modifier flags.
        /// </summary>
        public Keys KeyData { get; private set; }

        /// <summary>
        /// Key code without the modifier flags.
        /// </summary>
        public Keys KeyCode
        {
            get { return this.KeyData & Keys.KeyCode; }
        }

        /// <summary>
        /// Modifier flags of the key data.
        /// </summary>
        public Keys Modifiers
        {
            get { return this.KeyData & Keys.Modifiers; }
        }

        public KeyDataEventArgs(Keys keyData)
        {
            this.KeyData = keyData;
        }
    }
}
