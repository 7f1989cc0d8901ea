/*
 * A background thread checks every 100 ms for visible open forms. In the first form it has not yet
 * handled that has a button matching the next expected text, it records the form's title, uses up
 * that text and clicks the button on the form's own thread. It stops when no texts are left or
 * after Dispose, which waits up to two seconds for it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace CSharpTests.PContract
{
    /// <summary>
    /// Presses, in turn, one button of each message box that opens (found among the open forms by its
    /// button texts), as a user would.
    /// </summary>
    public sealed class DialogAnswerer : IDisposable
    {
        private readonly Thread mThread;
        /// <summary>
        /// Volatile so the polling thread sees the flag set by Dispose.
        /// </summary>
        private volatile bool mStop;
        public List<string> Seen { get; } = new List<string>();

        public DialogAnswerer(params string[] buttons)
        {
            var queue = new Queue<string>(buttons);
            mThread = new Thread(() =>
            {
                var handled = new HashSet<Form>();
                while (!mStop && queue.Count > 0)
                {
                    Thread.Sleep(100);
                    Form[] forms;
                    try
                    {
                        // OpenForms can change while another thread lists it, which throws
                        // InvalidOperationException; the poll is then simply tried again.
                        forms = Application.OpenForms.Cast<Form>().ToArray();
                    }
                    catch (InvalidOperationException)
                    {
                        continue;
                    }
                    foreach (Form form in forms.Where(f => !handled.Contains(f) && f.Visible))
                    {
                        // Mnemonic ampersands are removed so "&Yes" matches "Yes". Peek is safe
                        // because the loop runs only while answers remain.
                        Button button = Buttons(form).FirstOrDefault(b => b.Text.Replace("&", "") == queue.Peek());
                        if (button == null)
                        {
                            continue;
                        }
                        // Each form is answered at most once, so a box that is still closing
                        // cannot take the next answer.
                        handled.Add(form);
                        lock (Seen)
                        {
                            Seen.Add(form.Text);
                        }
                        queue.Dequeue();
                        // PerformClick must run on the thread that owns the form, so it is queued
                        // there rather than called from this thread.
                        form.BeginInvoke(new Action(button.PerformClick));
                        // Only one answer is used per poll, so the next box is looked for on a
                        // fresh listing of the open forms.
                        break;
                    }
                }
            }) { IsBackground = true };
            mThread.Start();
        }

        private static IEnumerable<Button> Buttons(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                if (c is Button b) yield return b;
                // Recurses through nested containers, so buttons inside panels are found too.
                foreach (Button inner in Buttons(c)) yield return inner;
            }
        }

        public void Dispose()
        {
            mStop = true;
            // Waits at most two seconds; the thread is a background thread, so it cannot keep the
            // process alive.
            mThread.Join(2000);
        }
    }
}
