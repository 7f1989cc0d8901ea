/*
 * Writes two recorded folders under a temporary data root, lists them in a headers file, and runs
 * the plugin host twice with XDG paths pointing into that root. The first run exports a single
 * CSV, and the second exports one CSV per record into a folder. Both runs must report "result 1",
 * and every CSV must mention CH1. The root is deleted whatever the outcome.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using CSharpTests.P012;
using CSharpTests.PContract;
using Newtonsoft.Json.Linq;
using Xunit;

namespace CSharpTests.P003
{
    public class ExportTests
    {
        [Fact]
        public void TimeSeriesAndLoggingRecordsAreExportedToCsv()
        {
            // A new GUID per run keeps parallel or leftover runs from sharing files.
            string root = Path.Combine(Path.GetTempPath(), "p003x_" + Guid.NewGuid().ToString("N"));
            // The host runs with XDG_DATA_HOME set to root/data. The records are put under this
            // subfolder of it, where the export is expected to read them.
            string records = Path.Combine(root, "data", "BRILAVEL", "GENNECT One", "GennectTimeSeriesDb");
            var env = new Dictionary<string, string>
            {
                ["XDG_DATA_HOME"] = Path.Combine(root, "data"),
                ["XDG_CONFIG_HOME"] = Path.Combine(root, "cfg"),
            };
            try
            {
                var headers = new JArray();
                foreach (string folder in new[] { "rec1", "rec2" })
                {
                    string dir = Path.Combine(records, folder);
                    Directory.CreateDirectory(Path.Combine(dir, BRILAVEL.GENNECT.One.TimeSeries.Common.Constant.ChannelDataRootFolderName));
                    // Each folder gets channel CH1 in V with four samples, and its metadata is
                    // saved beside it.
                    var ch = RecordedFolder.Write(dir, "CH1", "V", new[] { 0.0, 1.25, 2.5, 3.75 });
                    RecordedFolder.SaveMeta(dir, new List<ChannelMetaData> { ch });
                    // The folder names here must match the folders written above for the host to
                    // find the records.
                    headers.Add(new JObject { ["folder"] = folder, ["type"] = "TimeSeries", ["model"] = new JArray("LR8450"), ["serial"] = new JArray("123456789") });
                }
                string headerFile = Path.Combine(root, "headers.json");
                File.WriteAllText(headerFile, headers.ToString());
                string one = Path.Combine(root, "one.csv");
                string many = Path.Combine(root, "many");
                Directory.CreateDirectory(many);

                Assert.StartsWith("result 1", PluginHostRunner.Run(env, true, "export", "TimeSeries", headerFile, one));
                Assert.StartsWith("result 1", PluginHostRunner.Run(env, true, "exportfolder", "logging_v2", headerFile, many));

                Assert.Contains(File.ReadAllLines(one), l => l.Contains("CH1"));
                string[] files = Directory.GetFiles(many).Select(Path.GetFileName).OrderBy(n => n).ToArray();
                // Only the part from "_logging" on is compared, so any prefix the host puts in
                // front does not matter. After sorting by name, two records give the suffixes
                // _logging_1.csv and _logging_2.csv.
                Assert.Equal(new[] { "_logging_1.csv", "_logging_2.csv" }, files.Select(f => f.Substring(f.IndexOf("_logging", StringComparison.Ordinal))));
                Assert.All(files, f => Assert.Contains(File.ReadAllLines(Path.Combine(many, f)), l => l.Contains("CH1")));
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    }
}
