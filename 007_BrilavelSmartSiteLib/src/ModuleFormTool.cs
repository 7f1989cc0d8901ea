using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Brilavel.SmartSite.Lib
{
    /// <summary>
    /// Common settings for the forms and controls of the application: scaling, fonts and the
    /// conversion of the twip positions older versions stored.
    /// </summary>
    [StandardModule]
    public static class ModuleFormTool
    {
        private const float TwipsPerInch = 1440f;

        /// <summary>Forms and controls scale with the system font.</summary>
        public static void AutoScaleModeSetting(ContainerControl c)
        {
            c.AutoScaleMode = AutoScaleMode.Font;
        }

        /// <summary>Gives the form or control the system's default font.</summary>
        public static void DefaultFontSetting(Control c)
        {
            c.Font = SystemFonts.DefaultFont;
        }

        public static Font FontSetting(string name, float size, FontStyle style)
        {
            return new Font(name, size, style);
        }

        public static int TwipsToPixelsX(Control c, int twips)
        {
            return (int)(twips * DpiX(c) / TwipsPerInch);
        }

        public static int TwipsToPixelsY(Control c, int twips)
        {
            return (int)(twips * DpiY(c) / TwipsPerInch);
        }

        private static float DpiX(Control c)
        {
            using (Graphics g = c != null ? c.CreateGraphics() : Graphics.FromHwnd(System.IntPtr.Zero))
                return g.DpiX;
        }

        private static float DpiY(Control c)
        {
            using (Graphics g = c != null ? c.CreateGraphics() : Graphics.FromHwnd(System.IntPtr.Zero))
                return g.DpiY;
        }
    }
}
