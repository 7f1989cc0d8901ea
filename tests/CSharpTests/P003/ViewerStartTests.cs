/*
 * Writes two header files naming three records and asks the plugin host to open each in the
 * viewer. It then finds the started viewer processes by reading /proc for command lines that name
 * the temporary store. Three must be found, one in Import mode and two in Viewer mode, all running
 * the TimeSeries program. Every process that is found is killed, and the store is deleted
 * afterwards.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using CSharpTests.PContract;
using Newtonsoft.Json.Linq;
using Xunit;

namespace CSharpTests.P003
{
    public class ViewerStartTests
    {
        /// <summary>
        /// Fills every header field with fixed values; only type and folder change, and the uuid is
        /// the folder name.
        /// </summary>
        private static JObject Header(string type, string folder)
        {
            return new JObject
            {
                ["uuid"] = folder, ["folder"] = folder, ["type"] = type, ["title"] = type, ["comment"] = "",
                ["datetime"] = "2024-01-02 03:04:05", ["date"] = "", ["time"] = "", ["check"] = false,
                ["model"] = new JArray("M1"), ["serial"] = new JArray("1"), ["instrument"] = new JArray(),
                ["tag"] = new JArray(), ["additional"] = new JArray(), ["co_folders"] = new JArray(), ["gps"] = new JArray(), ["group_path"] = "",
            };
        }

        /// <summary>Command lines of the running processes that name the data store.</summary>
        private static Dictionary<int, string> Started(string store)
        {
            var found = new Dictionary<int, string>();
            foreach (string dir in Directory.GetDirectories("/proc"))
            {
                // Only numeric entries in /proc are processes.
                if (!int.TryParse(Path.GetFileName(dir), out int pid)) continue;
                try
                {
                    // Arguments in cmdline are separated by NUL bytes, and the last one also ends
                    // with one, so after the replace every argument ends with a space. The space
                    // in the match keeps a store such as /tmp/p003_ab from matching a process
                    // started for /tmp/p003_abc.
                    string cmd = File.ReadAllText(Path.Combine(dir, "cmdline")).Replace('\0', ' ');
                    // A process can exit between listing and reading, so read errors for it are
                    // skipped.
                    if (cmd.Contains("GennectRootDir::" + store + " ")) found[pid] = cmd;
                }
                catch (IOException) { }
                catch (UnauthorizedAccessException) { }
            }
            return found;
        }

        [Fact]
        public void ViewersStartTheViewerProgramInTheModeTheRecordNeeds()
        {
            string store = Path.Combine(Path.GetTempPath(), "p003_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(store);
            var started = new Dictionary<int, string>();
            try
            {
                string timeSeries = Path.Combine(store, "ts.json");
                File.WriteAllText(timeSeries, new JArray(Header("TimeSeries", "f1"), Header("PowerLogger", "f2")).ToString());
                string logging = Path.Combine(store, "logging.json");
                File.WriteAllText(logging, new JArray(Header("logging_v2", "f3")).ToString());

                // Only the folder for f2 exists in the store; f1 and f3 have none.
                Directory.CreateDirectory(Path.Combine(store, "f2"));
                var env = new Dictionary<string, string> { ["XDG_DATA_HOME"] = Path.Combine(store, "data"), ["XDG_CONFIG_HOME"] = Path.Combine(store, "cfg") };
                PluginHostRunner.Run(env, false, "viewer", "TimeSeries", timeSeries, store);
                PluginHostRunner.Run(env, false, "viewer", "logging_v2", logging, store);
                // Polls up to 100 times at 100 ms (10 s) for three processes. The extra 3 s lets a
                // viewer that fails at start exit before the final count is taken.
                for (int i = 0; i < 100 && Started(store).Count < 3; i++)
                {
                    Thread.Sleep(100);
                }
                Thread.Sleep(3000);
                started = Started(store);

                // Still running 3 s after they started: the viewer opened on its record rather than failing at start.
                Assert.Equal(new[] { "Import", "Viewer", "Viewer" },
                    started.Values.Select(c => c.Contains("Mode::Import") ? "Import" : c.Contains("Mode::Viewer") ? "Viewer" : c).OrderBy(m => m));
                Assert.All(started.Values, c => Assert.Contains("BRILAVEL.GENNECT.One.TimeSeries.exe", c));
            }
            finally
            {
                // Kills only the processes seen in the last snapshot. GetProcessById throws
                // ArgumentException for a process that has already exited.
                foreach (int pid in started.Keys)
                {
                    try { Process.GetProcessById(pid).Kill(); } catch (ArgumentException) { }
                }
                Directory.Delete(store, true);
            }
        }
    }
}
