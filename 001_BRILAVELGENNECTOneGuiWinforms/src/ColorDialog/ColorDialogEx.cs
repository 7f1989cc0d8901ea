/*
 * Provides a fully opened color dialog whose sixteen custom colors are shared across all instances
 * through a static array. Each new dialog loads them, and the user's edits are saved back only
 * when the dialog is accepted. If Position is set, the dialog window is moved to it when the hook
 * sees message 272.
 */
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Win32;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ColorDialog
{
    public class ColorDialogEx : System.Windows.Forms.ColorDialog
    {
        /// <summary>
        /// Exposes the shared array itself; assigning a new array affects dialogs constructed
        /// afterwards.
        /// </summary>
        public static int[] Color16
        {
            get { return customColors16; }
            set { customColors16 = value; }
        }
        /// <summary>
        /// Null means the system's default placement; Position has only a setter.
        /// </summary>
        private Point? position;
        public Point Position
        {
            set { position = value; }
        }

        public ColorDialogEx()
        {
            AllowFullOpen = true;
            FullOpen = true;
            CustomColors = customColors16;
        }

        protected override bool RunDialog(System.IntPtr hwndOwner)
        {
            var b = base.RunDialog(hwndOwner);
            if (b)
            {
                // The colors are stored only when RunDialog succeeds, so cancelling leaves the
                // shared colors as they were.
                customColors16 = CustomColors;
            }
            return b;
        }

        protected override System.IntPtr HookProc(System.IntPtr hWnd, int msg, System.IntPtr wparam, System.IntPtr lparam)
        {
            // The move happens only when Position was set; otherwise every message goes to the
            // base hook.
            if (msg == 272 && position.HasValue)
            {
                User32.RECT rect = default(User32.RECT);
                User32.GetWindowRect(hWnd, ref rect);
                // The size is kept from the current rectangle, for example Left 100 and Right 500
                // give a width of 400.
                User32.MoveWindow(hWnd, position.Value.X, position.Value.Y, rect.Right - rect.Left, rect.Bottom - rect.Top, true);
                return System.IntPtr.Zero;
            }
            return base.HookProc(hWnd, msg, wparam, lparam);
        }

        /// <summary>
        /// Sixteen initial custom colors, all white, in the Win32 color format that CustomColors
        /// uses.
        /// </summary>
        static int[] customColors16 = new int[] {
            ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),
            ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),
            ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),
            ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White),ColorTranslator.ToWin32(Color.White) };
    }
}
