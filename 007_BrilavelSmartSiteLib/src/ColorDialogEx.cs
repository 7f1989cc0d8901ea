/*
 * Keeps one shared color picker whose chosen color and custom color list last across calls. Create
 * returns that instance. ShowDialog seeds a fresh ColorDialog from it and stores the results only
 * when the user presses OK.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Brilavel.SmartSite.Lib
{
    public class ColorDialogEx
    {
        private static ColorDialogEx Instance;

        public static ColorDialogEx Create()
        {

            if (Instance == null)
            {
                Instance = new ColorDialogEx();
            }

            return Instance;
        }

        private System.Drawing.Color _Color;
        public System.Drawing.Color Color
        {
            get
            {
                return _Color;
            }
            set
            {
                _Color = value;
            }
        }

        private List<int> CustomColors = new List<int>();

        private ColorDialogEx()
        {
        }

        public DialogResult ShowDialog()
        {
            DialogResult ret;

            ColorDialog cdlg = new ColorDialog();
            List<int> Colors = new List<int>(CustomColors);
            // The current color joins the custom colors as a Win32 value. Because the saved list
            // is held to 15 entries, this makes at most 16.
            Colors.Add(System.Drawing.ColorTranslator.ToWin32(this.Color));
            cdlg.CustomColors = Colors.ToArray();
            cdlg.Color = this.Color;
            cdlg.ShowHelp = false;
            ret = cdlg.ShowDialog();
            if (ret == DialogResult.OK)
            {
                this.Color = cdlg.Color;
                if (cdlg.CustomColors != null)
                {
                    this.CustomColors = new List<int>(cdlg.CustomColors);
                    // Trims from the end down to 15, which leaves room for the current color
                    // appended on the next call.
                    while (CustomColors.Count > 15)
                    {
                        CustomColors.RemoveAt(CustomColors.Count - 1);
                    }
                }
            }

            // Runs whether or not the user pressed OK.
            cdlg.Dispose();
            return ret;
        }
    }
}
