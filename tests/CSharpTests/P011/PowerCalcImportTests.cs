/*
 * Builds small wave-container files in a temporary folder and checks which model and data-mode
 * pairs the program's non-public `IsPW8001BinSimple` accepts. `WriteBin` lays out the bytes of
 * each file, and the check writes one file per case and calls the method through reflection. The
 * folder is deleted at the end even when an assertion fails.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Text;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using Xunit;

namespace CSharpTests.P011
{
    public class PowerCalcImportTests
    {
        /// <summary>
        /// Returns a zero-filled buffer of `size` bytes with the ASCII text at its start; for
        /// example, `Pad("MDEL", 6)` gives M, D, E, L, 0, 0. Text longer than `size` makes `CopyTo`
        /// throw.
        /// </summary>
        private static byte[] Pad(string text, int size)
        {
            var b = new byte[size];
            Encoding.ASCII.GetBytes(text).CopyTo(b, 0);
            return b;
        }

        /// <summary>
        /// A power analyser's wave container as 008 reads it (base block, section table, the
        /// COM_INFO_WAVE records of 6-byte ID, 2-byte big-endian size and text); no samples.
        /// </summary>
        private static void WriteBin(string path, string model, string dataMode)
        {
            var records = new List<byte>();
            // Counts the records written; always 3 here.
            int count = 0;
            foreach (var r in new[] { new[] { "MDEL", model }, new[] { "SERI", "123456789" }, new[] { "DMOD", dataMode } })
            {
                records.AddRange(Pad(r[0], 6));
                // Writes the value length as two big-endian bytes, so "123456789" gives 0x00,
                // 0x09; only lengths up to 65535 fit.
                records.Add((byte)(r[1].Length >> 8));
                records.Add((byte)r[1].Length);
                records.AddRange(Encoding.ASCII.GetBytes(r[1]));
                count++;
            }
            var info = new List<byte>();
            // The section header is the name, then the record bytes as decimal text, then the
            // record count as decimal text. For PW8001/SIMPLE the record bytes are 14 + 17 + 14 =
            // 45.
            info.AddRange(Pad("COM_INFO_WAVE", 16));
            info.AddRange(Pad(records.Count.ToString(), 16));
            info.AddRange(Pad(count.ToString(), 16));
            info.AddRange(records);
            var file = new List<byte>();
            // The 96-byte base block holds the model at offset 40 (8 bytes) and "1" at offset 88
            // (4 bytes); the rest stays zero.
            var baseBlock = new byte[96];
            Pad(model, 8).CopyTo(baseBlock, 40);
            Pad("1", 4).CopyTo(baseBlock, 88);
            file.AddRange(baseBlock);
            // The section-table entry is three 16-byte fields, 48 bytes in all. Its offset, 96 +
            // 48 = 144 (hex "90"), points just past the entry. Its size is 48 + 45 = 93 (hex "5D")
            // for PW8001/SIMPLE.
            file.AddRange(Pad("COM_INFO_WAVE", 16));
            file.AddRange(Pad((96 + 48).ToString("X"), 16));
            file.AddRange(Pad(info.Count.ToString("X"), 16));
            file.AddRange(info);
            File.WriteAllBytes(path, file.ToArray());
        }

        [Fact]
        public void Only_a_PW8001_or_PW4001_bin_in_simple_mode_offers_the_power_calculation()
        {
            // The method is found by name, so renaming it or changing it from static non-public
            // breaks this lookup.
            var isSimple = typeof(CommandArg).Assembly.GetType("BRILAVEL.GENNECT.One.TimeSeries.Program")
                .GetMethod("IsPW8001BinSimple", BindingFlags.Static | BindingFlags.NonPublic);
            // A Guid in the folder name keeps parallel or repeated runs from sharing files.
            string dir = Path.Combine(Path.GetTempPath(), "p011pw-" + Guid.NewGuid());
            Directory.CreateDirectory(dir);
            try
            {
                Func<string, string, bool> check = (model, mode) =>
                {
                    // Model plus mode makes a distinct file name for each case.
                    string path = Path.Combine(dir, model + mode + ".BIN");
                    WriteBin(path, model, mode);
                    return (bool)isSimple.Invoke(null, new object[] { path });
                };
                // Only PW8001 and PW4001 in SIMPLE mode are accepted; NORMAL mode and any other
                // model are refused.
                Assert.True(check("PW8001", "SIMPLE"));
                Assert.True(check("PW4001", "SIMPLE"));
                Assert.False(check("PW8001", "NORMAL"));
                Assert.False(check("LR8450", "SIMPLE"));
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }
    }
}
