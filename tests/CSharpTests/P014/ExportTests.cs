/*
 * Checks the plugin host's two export commands on two recorded folders: one produces a single CSV
 * and the other a folder with one file per record. XDG_DATA_HOME and XDG_CONFIG_HOME are
 * redirected under a temporary root, so records and user settings stay inside the test. The user's
 * CSV separator is saved as ";" beforehand, so the exported header can show that the setting was
 * applied. The collection attribute keeps this class from running in parallel with other classes
 * in the same xUnit collection.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using CSharpTests.PContract;
using Newtonsoft.Json.Linq;
using Xunit;

namespace CSharpTests.P014
{
    /// <summary>The user's CSV settings are written in a settings folder of the test's own.</summary>
    [Collection("P016 settings")]
    public class ExportTests
    {
        /// <summary>
        /// Points XDG_CONFIG_HOME at the given folder only while the user setting is loaded and
        /// saved. The finally block restores the previous value even on failure, and a previous
        /// null removes the variable again.
        /// </summary>
        private static void SaveUserSeparator(string configHome, string separator)
        {
            string old = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome);
            try
            {
                var user = BRILAVEL.GENNECT.One.Common.Setting.GennectOneCommonUserSetting.LoadSetting();
                user.Common.CsvSeparator = separator;
                user.SaveSetting();
            }
            finally
            {
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", old);
            }
        }

        [Fact]
        public void RecordsAreExportedToOneCsvAndToAFolderOfSeveral()
        {
            string root = Path.Combine(Path.GetTempPath(), "p014x_" + Guid.NewGuid().ToString("N"));
            string records = Path.Combine(root, "data", "BRILAVEL", "GENNECT One", "GennectTimeSeriesDb");
            var env = new Dictionary<string, string>
            {
                ["XDG_DATA_HOME"] = Path.Combine(root, "data"),
                ["XDG_CONFIG_HOME"] = Path.Combine(root, "cfg"),
            };
            try
            {
                var headers = new JArray();
                // Each record folder gets a power logger CSV with 3 rows, plus a header entry
                // naming the folder, type, model and serial.
                foreach (string folder in new[] { "rec1", "rec2" })
                {
                    Directory.CreateDirectory(Path.Combine(records, folder));
                    CSharpTests.P008.ImportTests.WritePowerLoggerCsv(Path.Combine(records, folder, "MEAS0001.CSV"), 3);
                    headers.Add(new JObject { ["folder"] = folder, ["type"] = "PowerAnalyzer", ["model"] = new JArray("PW3360"), ["serial"] = new JArray("1") });
                }
                // The config folder is created before the separator setting is saved into it.
                Directory.CreateDirectory(env["XDG_CONFIG_HOME"]);
                SaveUserSeparator(env["XDG_CONFIG_HOME"], ";");
                string headerFile = Path.Combine(root, "headers.json");
                File.WriteAllText(headerFile, headers.ToString());
                string one = Path.Combine(root, "one.csv");
                string many = Path.Combine(root, "many");
                Directory.CreateDirectory(many);

                // The host runs with the environment overrides, and a successful export is
                // expected to print output starting with "result 1".
                Assert.StartsWith("result 1", PluginHostRunner.Run(env, true, "export", "PowerAnalyzer", headerFile, one));
                Assert.StartsWith("result 1", PluginHostRunner.Run(env, true, "exportfolder", "LR5000Series", headerFile, many));

                string[] lines = File.ReadAllLines(one);
                // The header line must be joined with ";", which shows that the saved user
                // separator reached the exporter.
                Assert.Contains("No.;Time;ms;U1(V);I1(A);P1(kW)", lines);
                // Exported names carry a prefix before "_LR", so only the part from "_LR" on is
                // compared. After sorting, that gives one file per record, numbered 1 and 2.
                Assert.Equal(new[] { "_LR5000Series_1.csv", "_LR5000Series_2.csv" },
                    Directory.GetFiles(many).Select(f => Path.GetFileName(f).Substring(Path.GetFileName(f).IndexOf("_LR", StringComparison.Ordinal))).OrderBy(n => n));
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    }
}
