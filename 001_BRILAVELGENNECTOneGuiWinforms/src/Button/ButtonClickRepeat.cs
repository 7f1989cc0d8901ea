/*
 * Provides a button that raises LeftButtonClick once on a left press and then keeps raising it
 * while the button stays held. A background task waits about one second, polling the control's
 * mouse Capture, and then repeats the event every CLICK_TIMER milliseconds until capture ends.
 * Each event raise and Capture read is marshalled to the UI thread with Invoke. The mProcessing
 * flag lets only one such task run at a time.
 */
using System;
using System.ComponentModel;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Button
{
    public class ButtonClickRepeat : System.Windows.Forms.Button
    {
        private const int CLICK_TIMER = 200;
        private const int FIRST_TIMER = 1000;
        /// <summary>
        /// Set on the UI thread before the task starts and cleared in its finally block, so presses
        /// that arrive while a task is running are ignored.
        /// </summary>
        private bool mProcessing = false;

        public event EventHandler LeftButtonClick;

        public ButtonClickRepeat()
        {
            InitializeComponent();
            MouseDown += new System.Windows.Forms.MouseEventHandler(ButtonClickRepeat_MouseDown);
        }

        /// <summary>
        /// Adding the control to the container ties its disposal to that container.
        /// </summary>
        public ButtonClickRepeat(IContainer container)
        {
            container.Add(this);

            InitializeComponent();
            MouseDown += new System.Windows.Forms.MouseEventHandler(ButtonClickRepeat_MouseDown);
        }

        private void ButtonClickRepeat_MouseDown(object sender, MouseEventArgs e)
        {
            // Presses with other mouse buttons, or with no LeftButtonClick subscriber, do nothing
            // at all.
            if (e.Button == MouseButtons.Left && LeftButtonClick != null)
            {
                if (mProcessing)
                {
                    return;
                }

                mProcessing = true;
                Task.Run(() =>
                {
                    var capture = false;
                    try
                    {
                        // The first click fires immediately; Invoke blocks the task until the
                        // handler returns on the UI thread.
                        Invoke(new MethodInvoker(() => { LeftButtonClick(sender, new EventArgs()); }));

                        // Initial delay of ten 100 ms polls, about one second; releasing the
                        // button during it returns after the single click.
                        for (var i = 0; i < 10; i++)
                        {
                            Thread.Sleep(100);
                            Invoke(new MethodInvoker(() => { capture = Capture; }));
                            if (!capture)
                            {
                                return;
                            }
                        }

                        while (true)
                        {
                            // Raising the event and reading Capture in one UI call means the
                            // handler fires once more before a release is noticed.
                            Invoke(new MethodInvoker(() =>
                            {
                                LeftButtonClick(sender, new EventArgs());
                                capture = Capture;
                            }));
                            if (!capture)
                            {
                                return;
                            }
                            Thread.Sleep(CLICK_TIMER);
                        }
                    }
                    finally
                    {
                        // Runs on every exit path, including exceptions from a handler, so the
                        // next press can start a new task.
                        mProcessing = false;
                    }
                });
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

        #region コンポーネント デザイナで生成されたコード

        private System.ComponentModel.IContainer components;

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        #endregion
    }
}
