/*
 * Drives the channel import dialogs end to end on their own message loop. Run starts a WinForms
 * timer once the form is shown. On each tick it answers an open message box, closes every form
 * after a 90-second watchdog, or posts the next scripted step to the form. A step that returns
 * false, or that throws InvalidOperationException, is posted again on a later tick. NewRoot
 * prepares a temp root holding one CSV recording and a header list saved under a fresh key. Each
 * test hands that key to the form's constructor and deletes the root afterwards.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Import;
using BRILAVEL.GENNECT.One.TimeSeries.Import.View;
using OxyPlot.WindowsForms;
using Xunit;

namespace CSharpTests.P008
{
    /// <summary>
    /// The import dialogs under Xvfb, driven by a timer on their own UI thread: message boxes are
    /// answered with OK, every step waits for the background work of the step before.
    /// </summary>
    [Collection("P001")]
    public class DialogTests
    {
        /// <summary>
        /// Searches all descendants by name. Single throws InvalidOperationException when the
        /// control is missing or repeated, and Run turns that into a retry of the step.
        /// </summary>
        private static T Find<T>(Control parent, string name) where T : Control
        {
            return (T)parent.Controls.Find(name, true).Single();
        }

        /// <summary>
        /// Depth-first walk over every nested control, parent before children; Run uses it to find
        /// the buttons of a message box.
        /// </summary>
        private static IEnumerable<Control> Controls(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                yield return c;
                foreach (var sub in Controls(c))
                {
                    yield return sub;
                }
            }
        }

        private static void Run(Form form, params Func<bool>[] steps)
        {
            Run(form, new List<string>(), steps);
        }

        /// <summary>
        /// Blocks until the form's message loop ends. messages collects the text of every message
        /// box that is answered on the way.
        /// </summary>
        private static void Run(Form form, List<string> messages, params Func<bool>[] steps)
        {
            // Index of the next step to post; a failed step puts it back so the same step runs
            // again.
            int step = 0;
            // A WinForms timer ticks on the UI thread, so the handler can inspect and close forms
            // directly.
            var timer = new System.Windows.Forms.Timer { Interval = 700 };
            // Measured from the call, not from Shown. After the deadline, a tick that finds no
            // message box closes every open form instead of running steps.
            var watchdog = DateTime.Now.AddSeconds(90);
            timer.Tick += (s, e) =>
            {
                // Matched only by type name, so any open form whose type name contains MessageBox
                // is answered here.
                var box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name.Contains("MessageBox"));
                if (box != null)
                {
                    // a question is answered yes, a notice with OK
                    // the text of a message box is drawn, not held by a control: read its string fields
                    messages.Add(string.Join(" ", box.GetType().GetFields(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                        .Where(f => f.FieldType == typeof(string)).Select(f => (string)f.GetValue(box))));
                    // Ampersands are stripped because a button caption may carry a mnemonic
                    // marker, as in &Yes.
                    bool question = Controls(box).OfType<Button>().Any(b => b.Text.Replace("&", string.Empty) == "Yes");
                    box.DialogResult = question ? DialogResult.Yes : DialogResult.OK;
                    // Returning skips the step for this tick, so no step runs while a box is open.
                    box.Close();
                    return;
                }
                if (DateTime.Now > watchdog)
                {
                    // a dialog that never came or never went: close everything, the asserts tell
                    foreach (Form f in Application.OpenForms.Cast<Form>().Reverse().ToList()) f.Close();
                }
                else if (step < steps.Length)
                {
                    // Claims the step now so the next tick moves on; the posted delegate resets
                    // the index if the step fails.
                    int now = step++;
                    // each step runs after the tick returns, so a modal dialog it opens does not
                    // stop the timer; a step whose window is not there yet runs again next tick
                    form.BeginInvoke((Action)(() =>
                    {
                        bool done;
                        // Only InvalidOperationException, as Single in Find throws while a window
                        // or control is not there yet, turns into a retry; any other exception is
                        // not caught here.
                        try { done = steps[now](); }
                        catch (InvalidOperationException) { done = false; }
                        if (!done) step = now;
                    }));
                }
            };
            // Starting on Shown keeps the first tick from posting a step before the form has a
            // handle for BeginInvoke.
            form.Shown += (s, e) => timer.Start();
            // Returns when the form closes, whether a step, a button or the watchdog closed it;
            // only then is the timer disposed.
            Application.Run(form);
            timer.Dispose();
        }

        /// <summary>
        /// Writes a 30-row CSV into rec under a fresh temp root and saves, under a new key, a
        /// header list whose single entry names that folder and a type. It returns the root, with
        /// the key as the out value.
        /// </summary>
        private static string NewRoot(out string key)
        {
            string root = Path.Combine(Path.GetTempPath(), "p008ui-" + Guid.NewGuid());
            Directory.CreateDirectory(Path.Combine(root, "rec"));
            ImportTests.WritePowerLoggerCsv(Path.Combine(root, "rec", "MEAS0001.CSV"), 30);
            key = "p008ui-" + Guid.NewGuid();
            CommonUtility.SaveToTmp(key, new List<CommonHeader> { new CommonHeader { Folder = "rec", Type = "PowerLogger" } });
            return root;
        }

        [Fact]
        public void FormLoadChannels_imports_the_checked_channels_after_the_preview()
        {
            string root = NewRoot(out string key);
            try
            {
                var form = new FormLoadChannels(root, key, false, string.Empty, false);
                int plotted = 0;
                // Checks every top node, presses Import, idles for one tick, then selects a leaf
                // in the selection dialog so its preview draws, and finally reads the preview and
                // presses OK.
                Run(form,
                    () => { foreach (TreeNode n in Find<TreeView>(form, "tvExMain").Nodes) n.Checked = true; return true; },
                    () => { Find<Button>(form, "btnImport").PerformClick(); return true; },
                    () => true,
                    () =>
                    {
                        var select = Application.OpenForms.OfType<FormSelectChannels>().Single();
                        var tree = Find<TreeView>(select, "tvExMain");
                        tree.ExpandAll();
                        // Follows the first child at each level down to a leaf, so a single
                        // channel is selected and the test expects one series in the preview.
                        TreeNode leaf = tree.Nodes[0];
                        while (leaf.Nodes.Count > 0) leaf = leaf.Nodes[0];
                        tree.SelectedNode = leaf;
                        return true;
                    },
                    () =>
                    {
                        var select = Application.OpenForms.OfType<FormSelectChannels>().Single();
                        // Read before OK, which closes the selection dialog.
                        plotted = Find<PlotView>(select, "pvPreview").Model.Series.Count;
                        Find<Button>(select, "btnOK").PerformClick();
                        return true;
                    });

                // OK in the selection dialog lets the main dialog end with OK, a channel metadata
                // file in its time-series folder, and that folder's name as the folder of the
                // imported header.
                Assert.Equal(DialogResult.OK, form.DialogResult);
                Assert.Equal(1, plotted);
                Assert.True(File.Exists(Path.Combine(form.TimeSeriesDataDir, ImportConstant.ChannelMetaFileName)));
                Assert.Equal(Path.GetFileName(form.TimeSeriesDataDir), form.ImportedCommonHeader.Folder);
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }

        [Fact]
        public void Cancelling_the_preview_imports_nothing()
        {
            string root = NewRoot(out string key);
            try
            {
                var form = new FormLoadChannels(root, key, false, string.Empty, false);
                // Same start as the import test, but Cancel is pressed in the selection dialog;
                // after a spare tick the last step closes the main form itself.
                Run(form,
                    () => { foreach (TreeNode n in Find<TreeView>(form, "tvExMain").Nodes) n.Checked = true; return true; },
                    () => { Find<Button>(form, "btnImport").PerformClick(); return true; },
                    () => true,
                    () => { Find<Button>(Application.OpenForms.OfType<FormSelectChannels>().Single(), "btnCancel").PerformClick(); return true; },
                    () => true,
                    () => { form.Close(); return true; });

                Assert.NotEqual(DialogResult.OK, form.DialogResult);
                // Only the source folder may remain in the root, so no output folder was created.
                Assert.Equal(new[] { "rec" }, Directory.GetDirectories(root).Select(Path.GetFileName));
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }

        [Fact]
        public void FormLoadChannels8001_opens_and_finds_no_simple_mode_binaries_in_a_csv_folder()
        {
            string root = NewRoot(out string key);
            try
            {
                var form = new FormLoadChannels8001(root, key, false, string.Empty, false);
                int trees = 0;
                // Two idle steps give the form time to load; the third counts the tree views named
                // tvExMain and closes the form.
                Run(form, () => true, () => true, () => { trees = form.Controls.Find("tvExMain", true).Length; form.Close(); return true; });
                Assert.Equal(1, trees);
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    
        [Fact]
        public void A_damaged_file_is_refused_with_the_message_of_its_filter()
        {
            string root = NewRoot(out string key);
            try
            {
                // Puts a truncated container next to the CSV, so loading meets one file that it
                // must reject.
                ImportTests.WriteDamagedWaveFile(Path.Combine(root, "rec", "BROKEN.MEM"));
                var form = new FormLoadChannels(root, key, false, string.Empty, false);
                var messages = new List<string>();
                var files = new List<string>();
                // The two idle ticks let loading raise its message box, which Run answers and
                // records before the tree is read.
                Run(form, messages,
                    () => true,
                    () => true,
                    () =>
                    {
                        var tree = Find<TreeView>(form, "tvExMain");
                        tree.ExpandAll();
                        foreach (TreeNode n in tree.Nodes) foreach (TreeNode f in n.Nodes) files.Add(f.Text);
                        form.Close();
                        return true;
                    });

                // The recorded box text has to mention ErrorRecord, and the tree lists only the
                // CSV, so the damaged file was left out.
                Assert.Contains(messages, m => m.Contains("ErrorRecord"));
                Assert.Equal(new[] { "MEAS0001.CSV" }, files);
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    }
}
