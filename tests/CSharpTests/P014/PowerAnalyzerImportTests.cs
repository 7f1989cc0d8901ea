using System;
using System.IO;
using CSharpTests.PContract;
using Newtonsoft.Json.Linq;
using Xunit;

namespace CSharpTests.P014
{
    public class PowerAnalyzerImportTests
    {
        [Fact]
        public void PowerAnalyzerCsvIsImportedUnderEveryModelThatReadsItAndAnotherFileIsSkipped()
        {
            string dir = Path.Combine(Path.GetTempPath(), "p014_" + Guid.NewGuid().ToString("N"));
            string store = Path.Combine(dir, "store");
            Directory.CreateDirectory(store);
            try
            {
                string csv = Path.Combine(dir, "M2024.CSV");
                File.WriteAllText(csv, "Date,Time,Status,U1\r\n2024/01/02,03:04:05,0,100.0\r\n2024/01/02,03:04:06,0,101.0\r\n");
                string other = Path.Combine(dir, "rec.hrp2");
                File.WriteAllText(other, "");

                string output = PluginHostRunner.Run("import", "PowerAnalyzer", csv, store, Path.Combine(dir, "headers.json"));
                Assert.StartsWith("result 1", output);
                JObject header = (JObject)JArray.Parse(File.ReadAllText(Path.Combine(dir, "headers.json")))[0];
                Assert.Equal("PowerAnalyzer", (string)header["type"]);
                Assert.Equal("2024/01/02 03:04:05～2024/01/02 03:04:06", (string)header["comment"]);
                Assert.Equal("PW3390/3390/PW6001/PW8001/PW4001", (string)header["model"][0]);

                Assert.StartsWith("result 0", PluginHostRunner.Run("import", "PowerAnalyzer", other, store));
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }
    }
}
