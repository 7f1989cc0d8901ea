using System.Drawing;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToggleSwitch
{
    internal static class GraphicsExtensionMethods
    {
        internal static Color ToGrayScale(this Color originalColor)
        {
            // Transparent is returned unchanged, because the grey built below would always be
            // fully opaque.
            if (originalColor.Equals(Color.Transparent))
            {
                return originalColor;
            }

            // pick up any color you want. Little different tone gray-scale can be create.
            int grayScale = (int)((originalColor.R * 0.299) + (originalColor.G * 0.587) + (originalColor.B * 0.114));
            // The weights sum to 1, so the result stays within 0 to 255; pure red (255,0,0) gives
            // 76. Alpha is dropped.
            return Color.FromArgb(grayScale, grayScale, grayScale);
        }
    }
}
