/*
 * A horizontal scroll bar that captures the four arrow keys. With Shift held they are passed on
 * through KeyDownEvent; without Shift they are swallowed, so arrows never move this scroll bar,
 * and all other keys get the default handling.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms.EventArg;
using BRILAVEL.GENNECT.One.TimeSeries.Common.EventArg;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public class HCustomScrollBarControl : HScrollBar
    {
        /// <summary>横スクロールバー有効用キーボードダウンイベント</summary>
        public event KeyDataEventHandler KeyDownEvent = null;

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // Masking off the modifiers lets Shift+Left match the Left case; Shift is then tested
            // on the full key data.
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left:
                case Keys.Right:
                    if ((keyData & Keys.Shift) == Keys.Shift)
                    {
                        OnKeyDownEvent(keyData);  //Shiftキー押下
                        return true;
                    }
                    // Returning true without raising anything consumes an unshifted arrow, so the
                    // scroll bar does not move.
                    return true;
                case Keys.Up:
                case Keys.Down:     //Shiftキー押下
                    if ((keyData & Keys.Shift) == Keys.Shift)
                    {
                        OnKeyDownEvent(keyData);
                        return true;
                    }
                    return true;
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        /// <summary>
        /// Raised with this scroll bar as sender and the full key data, Shift included.
        /// </summary>
        protected virtual void OnKeyDownEvent(Keys keyData)
        {
            if (KeyDownEvent != null)
            {
                KeyDownEvent(this, new KeyDataEventArgs(keyData));
            }
        }
    }
}
