/*
 * A ColorDialog that opens fully expanded, can open at a set screen position, and keeps its custom
 * color swatches in a static array shared by every instance. The constructor loads that array into
 * CustomColors, RunDialog writes the swatches back after OK, and HookProc moves the window during
 * WM_INITDIALOG when Position was set. The array starts as sixteen white entries in Win32 color
 * form, and Color16 lets other code read or replace it.
 */
using System;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Win32;
using System.Drawing;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    /********************************************************/
    /// <summary>
    /// カラー選択
    /// </summary>
    /// <remarks></remarks>
    public class ColorDialogEx : ColorDialog
    {
        /********************************************************/
        /// <summary>
        /// ダイアログ初期化メッセージ
        /// </summary>
        /// <remarks></remarks>
        private const int WM_INITDIALOG = 0x0110;

        /********************************************************/
        /// <summary>
        /// 表示位置
        /// </summary>
        /// <value>表示位置</value>
        /// <returns>表示位置</returns>
        /// <remarks></remarks>
        private Point? position;

        /********************************************************/
        /// <summary>
        /// 色情報16進数
        /// </summary>
        /// <value>色情報16進数</value>
        /// <returns>色情報16進数</returns>
        /// <remarks></remarks>
        public static int[] Color16
        {
            // Color16 exposes the static array itself, and an array set here is what the next
            // dialog loads.
            get
            {
                return customColors16;
            }
            set
            {
                customColors16 = value;
            }
        }


        /********************************************************/
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <remarks></remarks>
        public ColorDialogEx() : base()
        {
            // FullOpen shows the custom color section at once, which AllowFullOpen permits.
            this.AllowFullOpen = true;
            this.FullOpen = true;
            // Each new dialog starts with the swatches saved by the last dialog closed with OK.
            CustomColors = customColors16;
        }// Constructor

        /********************************************************/
        /// <summary>
        /// 位置設定
        /// </summary>
        /// <value>位置設定</value>
        /// <returns>位置設定</returns>
        /// <remarks></remarks>
        public Point Position
        {
            set
            {
                position = value;
            }
        }// Position

        /********************************************************/
        /// <summary>
        /// 色選択ダイアログ表示
        /// </summary>
        /// <remarks></remarks>
        protected override bool RunDialog(IntPtr hwndOwner)
        {
            // Only a confirmed dialog updates the shared swatches; after Cancel, changes made to
            // them in the dialog are dropped.
            bool ret = base.RunDialog(hwndOwner);

            if (ret)
            {
                // 指定された色情報
                customColors16 = CustomColors;
            }
            return ret;
        }// RunDialog

        /********************************************************/
        /// <summary>
        /// ウィンドウプロシージャフック
        /// </summary>
        /// <param name="hWnd">ウィンドウハンドル</param>
        /// <param name="msg">メッセージ</param>
        /// <param name="wparam">WPARAM</param>
        /// <param name="lparam">LPARAM</param>
        /// <remarks></remarks>
        protected override IntPtr HookProc(IntPtr hWnd, int msg, IntPtr wparam, IntPtr lparam)
        {
            // The move happens once, while the dialog handles WM_INITDIALOG, and only if Position
            // was assigned; ChannelPanel never assigns it.
            if (msg == WM_INITDIALOG)
            {
                if (position != null)
                {
                    User32.RECT rect = new User32.RECT();

                    // The current window rectangle supplies the width and height, so only the
                    // top-left corner moves to Position.
                    User32.GetWindowRect(hWnd, ref rect);
                    User32.MoveWindow(hWnd, position.Value.X, position.Value.Y, rect.Right - rect.Left, rect.Bottom - rect.Top, true);
                    // Returning zero handles this message without calling the base hook.
                    return IntPtr.Zero;
                }
            }

            // All other messages, and WM_INITDIALOG when Position was never set, go to the base
            // hook.
            return base.HookProc(hWnd, msg, wparam, lparam);
        }// HookProc

        /********************************************************/
        /// <summary>
        /// 色情報を配列で保持
        /// </summary>
        /// <remarks></remarks>
        private static int[] customColors16 =
        {
            System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),
            System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),
            System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),
            System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),
            System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),
            System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),
            System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),
            System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.White),
        };
    }
}
