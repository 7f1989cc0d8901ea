/*
 * Runs the CSV export that imports a recording first. The user configuration folder is redirected
 * through XDG_CONFIG_HOME to an empty temp folder and restored in finally. The test checks the
 * result flag, the column header line, the row count and the second data row. It then polls until
 * only the configuration folder, the export and the source folder remain in the root.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Import;
using Xunit;

namespace CSharpTests.P008
{
    /// <summary>
    /// The export reads the CSV settings of the user, which the test points at a temp folder.
    /// </summary>
    [Collection("P016 settings")]
    public class ExportTests
    {
        [Fact]
        public void ExportCSVOutputWithImport_imports_the_files_of_a_header_and_writes_their_csv()
        {
            string old = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
            string root = Path.Combine(Path.GetTempPath(), "p008x-" + Guid.NewGuid());
            string cfg = Path.Combine(root, "cfg");
            Directory.CreateDirectory(Path.Combine(root, "rec"));
            Directory.CreateDirectory(cfg);
            // Set before the export runs, so the settings it reads come from the empty temp cfg
            // folder.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", cfg);
            try
            {
                ImportTests.WritePowerLoggerCsv(Path.Combine(root, "rec", "MEAS0001.CSV"), 4);
                string key = "p008-" + Guid.NewGuid();
                CommonUtility.SaveToTmp(key, new List<CommonHeader> { new CommonHeader { Folder = "rec", Type = "PowerLogger" } });
                string csv = Path.Combine(root, "export.csv");

                // the plug-in host hands its worker in, to which the export reports progress
                var worker = new System.ComponentModel.BackgroundWorker { WorkerReportsProgress = true };
                var args = new Dictionary<string, object> { { "backgroundWorker", worker } };
                // The outcome comes back through the constructor's out parameter; the exported
                // file is at csv.
                new ExportCSVOutputWithImport(root, key, csv, null, args, true, out bool result);

                Assert.True(result);
                var lines = File.ReadAllLines(csv);
                // Lines before the column header are skipped wherever it begins; if it is missing,
                // the whole file is shown in the failure message.
                int head = Array.FindIndex(lines, l => l.StartsWith("No.,", StringComparison.Ordinal));
                Assert.True(head >= 0, string.Join("\n", lines));
                Assert.Equal("No.,Time,ms,U1(V),I1(A),P1(kW)", lines[head]);
                var rows = lines.Skip(head + 1).Where(l => l.Length > 0).ToArray();
                Assert.Equal(4, rows.Length);
                // The second row is sample i = 1: one minute after the start, with 101 V, 1.75 A
                // and 0.16 kW from the CSV writer's formulas, written in scientific notation.
                Assert.StartsWith("2,2026-01-05 10:01:00,000,", rows[1]);
                Assert.EndsWith(",1.010E+02,1.750E+00,1.600E-01", rows[1]);
                // the temporary import is removed again (in the background)
                for (int i = 0; i < 50 && Directory.GetFileSystemEntries(root).Length > 3; i++)
                {
                    // Up to 50 waits of 100 ms, about five seconds, for the temporary import to be
                    // removed.
                    System.Threading.Thread.Sleep(100);
                }
                Assert.Equal(new[] { "cfg", "export.csv", "rec" }, Directory.GetFileSystemEntries(root).Select(Path.GetFileName).OrderBy(n => n));
            }
            finally
            {
                // Restored before the delete, so later tests in the collection see the original
                // value even if an assert failed.
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", old);
                Directory.Delete(root, true);
            }
        }
    }
}
