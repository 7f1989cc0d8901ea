/*
 * A TextBox that selects all its text when focus arrives from the keyboard, or on the first
 * mouse-up after a click gives it focus. isFocused records whether that first mouse-up is still
 * pending, so later clicks place the caret normally.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public partial class SelTextBox : TextBox
    {
        private bool isFocused = false;  // プログラムでSelectAll()等でフォーカスを取った時にはisFocused=trueのままとするためのフラグ

        private bool selectOnClick = true;  // SelTextBoxをクリックした時にSelectAllするかどうか
        private bool selectOnEnter = true;  // SelTextBoxにフォーカスが当たった時にSelectAllするかどうか

        public SelTextBox()
        {
            InitializeComponent();
            this.HideSelection = false;
        }

        public SelTextBox(IContainer container)
        {
            container.Add(this);
            InitializeComponent();
            this.HideSelection = false;
        }

        private void SelTextBox_Enter(object sender, EventArgs e)
        {
            bool mouse = false;

            // A held mouse button at Enter time marks the focus as coming from a click.
            if ((MouseButtons & (MouseButtons.Left | MouseButtons.Right)) != 0)  // マウスでクリックしたイベントかどうか
            {
                mouse = true;
            }

            if (mouse == false && selectOnEnter == true)
            {
                SelectAll();
            }

            // After a click with selectOnClick on, isFocused stays false, so MouseUp does the
            // SelectAll; a drag selection skips it because SelectionLength is nonzero.
            if (mouse == false || selectOnClick == false)
            {
                isFocused = true;       // プログラムからのSelectAll()をされてもisFocusedはtrueを維持
            }
        }

        private void SelTextBox_Leave(object sender, EventArgs e)
        {
            // Resetting isFocused here re-arms select-on-click for the next time the box gains
            // focus.
            isFocused = false;
            SelectionLength = 0;            // 全選択を解除。リーブで全選択を解除するのに理由はないけど
        }

        private void SelTextBox_MouseUp(object sender, MouseEventArgs e)
        {
            if (isFocused == false && selectOnClick == true && SelectionLength == 0)  // フォーカスが当たっていない状態でのマウスアップ、かつ、文字列を選択していない
            {
                SelectAll();
            }

            isFocused = true;
        }
    }
}
