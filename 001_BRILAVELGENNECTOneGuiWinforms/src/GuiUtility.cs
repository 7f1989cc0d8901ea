using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms
{
    /// <summary>
    /// GUI helpers shared by the windows.
    /// </summary>
    public static class GuiUtility
    {
        /// <summary>
        /// Font family used where units and values are shown (one that holds the unit signs).
        /// </summary>
        public static FontFamily GuiUnitFontFamily
        {
            get { return FontFamily.GenericSansSerif; }
        }

        /// <summary>
        /// Gives the unit font of the same size and style as the given font.
        /// </summary>
        public static Font GetGuiUnitFont(Font font)
        {
            return new Font(GuiUnitFontFamily, font.Size, font.Style, font.Unit);
        }

        /// <summary>
        /// Sets the unit font on each control.
        /// </summary>
        public static void UpdateGuiUnitFont(params Control[] controls)
        {
            foreach (Control control in controls)
            {
                if (control != null)
                {
                    control.Font = GetGuiUnitFont(control.Font);
                }
            }
        }
    }
}
