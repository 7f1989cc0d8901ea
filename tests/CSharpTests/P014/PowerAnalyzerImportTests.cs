/*
 * Runs the plugin host's PowerAnalyzer import on files built in a temp folder: a small CSV, an
 * empty file with another extension, and two 512-byte .BIN headers. An accepted file gives output
 * starting with "result 1" and a header JSON whose type, comment, model and serial are checked. A
 * skipped file gives "result 0".
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using CSharpTests.PContract;
using Newtonsoft.Json.Linq;
using Xunit;

namespace CSharpTests.P014
{
    public class PowerAnalyzerImportTests
    {
        [Fact]
        public void PowerAnalyzerCsvAndBinAreImportedAndOtherFilesAreSkipped()
        {
            string dir = Path.Combine(Path.GetTempPath(), "p014_" + Guid.NewGuid().ToString("N"));
            string store = Path.Combine(dir, "store");
            Directory.CreateDirectory(store);
            try
            {
                string csv = Path.Combine(dir, "M2024.CSV");
                // Two rows one second apart. The comment is expected to join the first and last
                // date and time with "～".
                File.WriteAllText(csv, "Date,Time,Status,U1\r\n2024/01/02,03:04:05,0,100.0\r\n2024/01/02,03:04:06,0,101.0\r\n");
                string other = Path.Combine(dir, "rec.hrp2");
                // This empty file has another extension and is used for the skip case further
                // down.
                File.WriteAllText(other, "");

                string output = PluginHostRunner.Run("import", "PowerAnalyzer", csv, store, Path.Combine(dir, "headers.json"));
                Assert.StartsWith("result 1", output);
                JObject header = (JObject)JArray.Parse(File.ReadAllText(Path.Combine(dir, "headers.json")))[0];
                Assert.Equal("PowerAnalyzer", (string)header["type"]);
                Assert.Equal("2024/01/02 03:04:05～2024/01/02 03:04:06", (string)header["comment"]);
                // The CSV holds no model, so the header is expected to carry this fixed joined
                // model list.
                Assert.Equal("PW3390/3390/PW6001/PW8001/PW4001", (string)header["model"][0]);

                Assert.StartsWith("result 0", PluginHostRunner.Run("import", "PowerAnalyzer", other, store));

                // a PW8001 .BIN: the wave container's tag (the suffix of 008's reader class for it),
                // the model at offset 40 and the serial at offset 64 of its first 512 bytes
                string tag = typeof(BRILAVEL.GENNECT.One.TimeSeries.Import.Manager.FilterManager).Assembly.GetTypes()
                    .Select(x => x.Name).First(n => n.StartsWith("ReadHeader") && n.EndsWith("WV")).Substring("ReadHeader".Length);
                // All bytes except the tag, model and serial stay zero, and the tag starts at
                // offset 0.
                var bin = new byte[512];
                Encoding.ASCII.GetBytes(tag).CopyTo(bin, 0);
                Encoding.ASCII.GetBytes("PW8001").CopyTo(bin, 40);
                Encoding.ASCII.GetBytes("123456789").CopyTo(bin, 64);
                string binFile = Path.Combine(dir, "W0001.BIN");
                File.WriteAllBytes(binFile, bin);
                Assert.StartsWith("result 1", PluginHostRunner.Run("import", "PowerAnalyzer", binFile, store, Path.Combine(dir, "bin.json")));
                JObject binHeader = (JObject)JArray.Parse(File.ReadAllText(Path.Combine(dir, "bin.json")))[0];
                Assert.Equal("PW8001", (string)binHeader["model"][0]);
                Assert.Equal("123456789", (string)binHeader["serial"][0]);

                // another model's .BIN is skipped
                Encoding.ASCII.GetBytes("PW3390").CopyTo(bin, 40);
                File.WriteAllBytes(binFile, bin);
                Assert.StartsWith("result 0", PluginHostRunner.Run("import", "PowerAnalyzer", binFile, store));
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }
    }
}
