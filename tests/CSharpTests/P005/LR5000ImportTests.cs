/*
 * Builds a minimal LR5000-series record: an empty .hrp2 file with a rec/SET/Module folder beside
 * it that holds one module settings file. The test imports it through the plugin host and checks
 * the header written for it. It then checks that importing an unrelated text file reports "result
 * 0".
 */
using System;
using System.IO;
using System.Text;
using CSharpTests.PContract;
using Newtonsoft.Json.Linq;
using Xunit;

namespace CSharpTests.P005
{
    public class LR5000ImportTests
    {
        /// <summary>Module settings file of one logger: model, serial and the calendar's start and end.</summary>
        private static byte[] ModuleIni(string model, string serial)
        {
            // Layout used here: an 80-byte buffer with the ASCII model from offset 2 and the
            // serial from offset 14, then two unsigned 32-bit values at offsets 68 and 72 in the
            // machine's byte order. Bytes that are not written stay zero.
            var b = new byte[80];
            Encoding.ASCII.GetBytes(model).CopyTo(b, 2);
            Encoding.ASCII.GetBytes(serial).CopyTo(b, 14);
            BitConverter.GetBytes(100000u).CopyTo(b, 68);
            BitConverter.GetBytes(186400u).CopyTo(b, 72);
            return b;
        }

        [Fact]
        public void Hrp2SetIsImportedAndAnotherFileIsSkipped()
        {
            string dir = Path.Combine(Path.GetTempPath(), "p005_" + Guid.NewGuid().ToString("N"));
            string store = Path.Combine(dir, "store");
            string module = Path.Combine(dir, "rec", "SET", "Module");
            Directory.CreateDirectory(store);
            Directory.CreateDirectory(module);
            try
            {
                string hrp2 = Path.Combine(dir, "rec.hrp2");
                // Empty on purpose: model and serial in the header can only come from the module
                // file in the rec folder.
                File.WriteAllText(hrp2, "");
                File.WriteAllBytes(Path.Combine(module, "000123456789_001.ini"), ModuleIni("LR5011", "000123456789"));
                string other = Path.Combine(dir, "notes.txt");
                File.WriteAllText(other, "not a record");

                // The last argument is where the header list is written, and it is read back below
                // as a JSON array.
                string output = PluginHostRunner.Run("import", "LR5000Series", hrp2, store, Path.Combine(dir, "headers.json"));
                Assert.StartsWith("result 1", output);
                JObject header = (JObject)JArray.Parse(File.ReadAllText(Path.Combine(dir, "headers.json")))[0];
                Assert.Equal("LR5000Series", (string)header["type"]);
                Assert.Equal("LR5011", (string)header["model"][0]);
                Assert.Equal("000123456789", (string)header["serial"][0]);

                // No header path is passed for the file that does not match, and only the result
                // prefix is checked.
                Assert.StartsWith("result 0", PluginHostRunner.Run("import", "LR5000Series", other, store));
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }
    }
}
