/*
 * Provides a flat, fixed-size button with a soft enabled state that leaves Enabled untouched.
 * While isLikeEnabled is false, clicks are swallowed and the cursor turns to No on hover.
 * ChangeLikeEnabled sets the flag and the matching colors. The flag starts false, so a new button
 * ignores clicks until ChangeLikeEnabled(true) is called.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Button
{
    public class CloudExeButton : System.Windows.Forms.Button
    {
        private bool isLikeEnabled { get; set; }


        #region コンポーネント デザイナで生成されたコード

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ToolTip toolTip1;


        public CloudExeButton()
        {
            InitializeComponent();

            FlatStyle = FlatStyle.Flat;
            AutoSize = false;
            AutoEllipsis = true;

            // Removing before adding keeps each cursor handler attached only once.
            MouseEnter -= ChangeMouseCursorButton_MouseEnter;
            MouseLeave -= ChangeMouseCursorButton_MouseLeave;
            MouseEnter += ChangeMouseCursorButton_MouseEnter;
            MouseLeave += ChangeMouseCursorButton_MouseLeave;
        }

        /// <summary>
        /// Off shows dark gray, on shows royal blue; the text stays white in both states.
        /// </summary>
        public void ChangeLikeEnabled(bool flag)
        {
            isLikeEnabled = flag;

            if (flag == false)
            {
                BackColor = Color.DarkGray;
                ForeColor = Color.White;
            }
            else
            {
                BackColor = Color.RoyalBlue;
                ForeColor = Color.White;
            }
        }

        public bool CheckIsLikeEnabled()
        {
            return isLikeEnabled;
        }

        /// <summary>
        /// Returning before base.OnClick stops the Click event from being raised, both for mouse
        /// clicks and for PerformClick.
        /// </summary>
        protected override void OnClick(System.EventArgs e)
        {
            if (!isLikeEnabled)
            {
                return;
            }

            base.OnClick(e);
        }

        private void ChangeMouseCursorButton_MouseLeave(object sender, System.EventArgs e)
        {
            Cursor = Cursors.Default;
        }

        /// <summary>
        /// The cursor changes only in the off state, and MouseLeave restores the default cursor.
        /// </summary>
        private void ChangeMouseCursorButton_MouseEnter(object sender, System.EventArgs e)
        {
            if (!isLikeEnabled)
            {
                Cursor = Cursors.No;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            toolTip1 = new System.Windows.Forms.ToolTip(components);
            SuspendLayout();
            ResumeLayout(false);
        }

        #endregion
    }
}
