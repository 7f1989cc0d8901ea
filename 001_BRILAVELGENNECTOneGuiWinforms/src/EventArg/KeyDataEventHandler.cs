using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.EventArg
{
    /// <summary>
    /// Event of KeyDown and KeyUp on IRDR.
    /// </summary>
    public delegate void KeyDataEventHandler(object sender, KeyDataEventArgs e);

    /// <summary>
    /// Enum representing all possible modifier keys.
    /// </summary>
    [Flags]
    public enum ModifierKeys
    {
        /// <summary>
        /// No keys.
        /// </summary>
        None = 0,
        /// <summary>
        /// Control key.
        /// </summary>
        Control = 1,
        /// <summary>
        /// Alt key.
        /// </summary>
        Alt = 2,
        /// <summary>
        /// Shift key.
        /// </summary>
        Shift = 4,
        /// <summary>
        /// Windows key.
        /// </summary>
        Windows = 8
    }
}
