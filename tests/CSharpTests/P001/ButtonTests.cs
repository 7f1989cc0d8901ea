/*
 * Checks that a ButtonClickRepeat pressed once with the left mouse button, and then left alone,
 * raises LeftButtonClick exactly once, on the thread that made the form. A nested subclass reaches
 * the protected mouse handler, and a pump loop lets queued calls run before each assertion.
 */
using System;
using System.Threading;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Gui.Winforms.Button;
using Xunit;

namespace CSharpTests.P001
{
    // GUI tests of 001 run one after another (WinForms under Mono is single-threaded)
    [Collection("P001")]
    public class ButtonTests
    {
        /// <summary>
        /// Needed only because OnMouseDown is protected. The event args give a single left click at
        /// point (1, 1).
        /// </summary>
        private class PressedButton : ButtonClickRepeat
        {
            public void PressLeft()
            {
                OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0));
            }
        }

        /// <summary>
        /// Pumps messages every 10 ms until the condition holds or 5 seconds pass. A timeout does
        /// not fail here: the assertions that follow catch it, since clicks stays 0 and clickThread
        /// stays -1.
        /// </summary>
        private static void PumpUntil(Func<bool> done)
        {
            DateTime end = DateTime.Now.AddSeconds(5);
            while (!done() && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        [Fact]
        public void RepeatButtonRaisesItsFirstClickOnTheWindowsThread()
        {
            using (var form = new Form())
            using (var button = new PressedButton())
            {
                form.Controls.Add(button);
                form.Show();
                int clicks = 0;
                int clickThread = -1;
                button.LeftButtonClick += (s, e) => { clicks++; clickThread = Thread.CurrentThread.ManagedThreadId; };

                button.PressLeft();
                PumpUntil(() => clicks > 0);
                // The handler records its own thread. Equality with the test thread, which made
                // the form, shows that the click was raised on that thread and not on a repeat
                // worker.
                Assert.Equal(Thread.CurrentThread.ManagedThreadId, clickThread);

                // the button is not held: the repeat loop ends after its first check
                Thread.Sleep(300);
                Application.DoEvents();
                // The 300 ms sleep, then one pump, lets any repeat that was queued meanwhile run
                // before the count, so a second click would show up as 2.
                Assert.Equal(1, clicks);
            }
        }
    }
}
