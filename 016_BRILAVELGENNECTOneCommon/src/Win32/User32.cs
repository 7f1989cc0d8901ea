/*
 * Exposes three user32 window and display functions under their Win32 names. They call the native
 * functions on NT-family Windows and otherwise compute a result from WinForms controls and
 * screens. Each public wrapper checks IsWindows first, and the fallbacks work only with controls
 * in this process. HITTEST and WM_NCHITTEST name the hit-test message and its return codes; RECT
 * and DEVMODE mirror the Win32 structs the calls fill.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Win32
{
    /// <summary>
    /// WM_NCHITTEST の戻り値
    /// </summary>
    public enum HITTEST
    {
        HTERROR = -2,
        /// <summary>
        /// HTTRANSPARENT passes the hit test on to a window beneath in the same thread.
        /// </summary>
        HTTRANSPARENT = -1,
        HTNOWHERE = 0,
        HTCLIENT = 1,
        /// <summary>
        /// Returning HTCAPTION makes the system treat the point as the title bar, so dragging there
        /// moves the window.
        /// </summary>
        HTCAPTION = 2,
        HTSYSMENU = 3,
        HTGROWBOX = 4,
        HTMENU = 5,
        HTHSCROLL = 6,
        HTVSCROLL = 7,
        HTMINBUTTON = 8,
        HTMAXBUTTON = 9,
        HTLEFT = 10,
        HTRIGHT = 11,
        HTTOP = 12,
        HTTOPLEFT = 13,
        HTTOPRIGHT = 14,
        HTBOTTOM = 15,
        HTBOTTOMLEFT = 16,
        HTBOTTOMRIGHT = 17,
        HTBORDER = 18,
        HTCLOSE = 20,
        HTHELP = 21,
    }

    /// <summary>
    /// user32.dll の関数。Windows 以外（Mono）では同じ結果を WinForms から求めます。
    /// </summary>
    public static class User32
    {
        /// <summary>
        /// Message sent to ask which part of a window lies under the cursor; its handler answers
        /// with a HITTEST value.
        /// </summary>
        public const int WM_NCHITTEST = 0x0084;

        /// <summary>
        /// Sequential layout matches the Win32 RECT; Right and Bottom lie one past the last pixel,
        /// so Right - Left is the width.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RECT
        {
            public int Left;
            public int Top;
            public int Right;
            public int Bottom;
        }

        /// <summary>
        /// The 32-character Ansi strings match the Ansi DEVMODE; DllImport's default character set
        /// is also Ansi, so the unsuffixed EnumDisplaySettings resolves to EnumDisplaySettingsA.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
        public struct DEVMODE
        {
            private const int CCHDEVICENAME = 0x20;
            private const int CCHFORMNAME = 0x20;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = CCHDEVICENAME)]
            public string dmDeviceName;
            public short dmSpecVersion;
            public short dmDriverVersion;
            /// <summary>
            /// Must hold the size of this struct before the native call, since Win32 reads it to
            /// know which fields exist.
            /// </summary>
            public short dmSize;
            public short dmDriverExtra;
            public int dmFields;
            /// <summary>
            /// From here to dmDisplayFixedOutput is the display view of a Win32 union whose other
            /// view holds printer fields.
            /// </summary>
            public int dmPositionX;
            public int dmPositionY;
            public int dmDisplayOrientation;
            public int dmDisplayFixedOutput;
            public short dmColor;
            public short dmDuplex;
            public short dmYResolution;
            public short dmTTOption;
            public short dmCollate;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = CCHFORMNAME)]
            public string dmFormName;
            public short dmLogPixels;
            public int dmBitsPerPel;
            public int dmPelsWidth;
            public int dmPelsHeight;
            public int dmDisplayFlags;
            public int dmDisplayFrequency;
            public int dmICMMethod;
            public int dmICMIntent;
            public int dmMediaType;
            public int dmDitherType;
            public int dmReserved1;
            public int dmReserved2;
            public int dmPanningWidth;
            public int dmPanningHeight;
        }

        private static bool IsWindows
        {
            // Only Win32NT counts as Windows; Unix and every other PlatformID take the WinForms
            // fallbacks.
            get { return Environment.OSVersion.Platform == PlatformID.Win32NT; }
        }

        [DllImport("user32.dll", EntryPoint = "GetWindowRect")]
        private static extern bool NativeGetWindowRect(IntPtr hWnd, ref RECT rect);

        [DllImport("user32.dll", EntryPoint = "MoveWindow")]
        private static extern bool NativeMoveWindow(IntPtr hWnd, int x, int y, int width, int height, bool repaint);

        [DllImport("user32.dll", EntryPoint = "EnumDisplaySettings")]
        private static extern bool NativeEnumDisplaySettings(string deviceName, int modeNum, ref DEVMODE devMode);

        /// <summary>
        /// ウィンドウの画面上の矩形
        /// </summary>
        public static bool GetWindowRect(IntPtr hWnd, ref RECT rect)
        {
            if (IsWindows)
            {
                return NativeGetWindowRect(hWnd, ref rect);
            }
            // FromHandle finds only WinForms controls of this process; any other handle gives null
            // and a false result.
            Control control = Control.FromHandle(hWnd);
            if (control == null)
            {
                return false;
            }
            // A top-level control reports its Bounds, which are already in screen coordinates; a
            // child reports its client area converted to the screen, without its border.
            var bounds = control.Parent == null ? control.Bounds : control.RectangleToScreen(control.ClientRectangle);
            rect.Left = bounds.Left;
            rect.Top = bounds.Top;
            rect.Right = bounds.Right;
            rect.Bottom = bounds.Bottom;
            return true;
        }

        /// <summary>
        /// ウィンドウの位置と大きさを変えます。
        /// </summary>
        public static bool MoveWindow(IntPtr hWnd, int x, int y, int width, int height, bool repaint)
        {
            if (IsWindows)
            {
                return NativeMoveWindow(hWnd, x, y, width, height, repaint);
            }
            Control control = Control.FromHandle(hWnd);
            if (control == null)
            {
                return false;
            }
            // Like MoveWindow, this takes screen coordinates for a top-level control and parent
            // client coordinates for a child.
            control.SetBounds(x, y, width, height);
            if (repaint)
            {
                // Invalidate only queues a repaint; the control paints on its next paint message.
                control.Invalidate();
            }
            return true;
        }

        /// <summary>
        /// ディスプレイの設定（modeNum = -1: 現在の設定）。Windows 以外では画面の大きさを返します。
        /// </summary>
        public static bool EnumDisplaySettings(string deviceName, int modeNum, ref DEVMODE devMode)
        {
            if (IsWindows)
            {
                return NativeEnumDisplaySettings(deviceName, modeNum, ref devMode);
            }
            // modeNum is not used here; the screen whose DeviceName equals deviceName is chosen,
            // else the primary screen.
            Screen screen = Screen.PrimaryScreen;
            foreach (var s in Screen.AllScreens)
            {
                if (s.DeviceName == deviceName)
                {
                    screen = s;
                    break;
                }
            }
            // Only these four fields are set, the rest of devMode keep what the caller passed, and
            // the result is always true.
            devMode.dmDeviceName = screen.DeviceName;
            devMode.dmPelsWidth = screen.Bounds.Width;
            devMode.dmPelsHeight = screen.Bounds.Height;
            devMode.dmBitsPerPel = screen.BitsPerPixel;
            return true;
        }
    }
}
