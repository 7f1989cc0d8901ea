/*
 * Builds a PW3365 record folder on disk and checks that PW336XManager reads both the measurement
 * CSV and the binary harmonic file of that record. WriteHrm writes a 64-byte header and then one
 * fixed-size block per time. Each block holds a timestamp and 13 U1 level floats, all in
 * big-endian order. The test fills the levels from a formula, so each expected value can be traced
 * back to it. It then points the manager at a temporary root, reads the setting tree of REC0001,
 * selects its harmonics and compares times, levels and CSV-unit values.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using Xunit;

namespace CSharpTests.P012
{
    public class PW336XTests
    {
        private const int HeaderSize = 64;
        /// <summary>
        /// WriteHrm places record i at HeaderSize + BlockSize * i.
        /// </summary>
        private const int BlockSize = 0x09F0;        // PW3365, average only
        /// <summary>
        /// This is where the 13 U1 level floats start inside a block; at 4 bytes each they take 52
        /// bytes.
        /// </summary>
        private const int U1LevelOffset = 0x160 + 0x011C + 4;

        /// <summary>
        /// BitConverter.GetBytes returns host byte order, so reversing it yields big-endian bytes
        /// on a little-endian host such as x86 or x64.
        /// </summary>
        private static byte[] BigEndian(float v)
        {
            var b = BitConverter.GetBytes(v);
            Array.Reverse(b);
            return b;
        }

        /// <summary>A PW3365 harmonic file (1P2W, average only) with one record per time.</summary>
        internal static void WriteHrm(string path, DateTime[] times, Func<int, int, float> u1)
        {
            // The buffer holds the header, one block per time and 4 spare bytes at the end, all
            // zero unless written below; an empty times array gives a header-only file.
            var data = new byte[HeaderSize + BlockSize * times.Length + 4];
            Encoding.ASCII.GetBytes("BRILAVEL PW3365-01(V1.00),123456789\r").CopyTo(data, 0);
            data[0x28] = 0;                                      // wiring 1P2W
            for (int k = 0; k < 4; k++)
            {
                BigEndian(1.0f).CopyTo(data, 0x2C + 4 * k);      // VT, CT1..3
            }
            for (int i = 0; i < times.Length; i++)
            {
                int block = HeaderSize + BlockSize * i;
                // The timestamp is whole seconds since 1980-01-01, truncated to uint and written
                // big-endian at the start of the block.
                var secs = BitConverter.GetBytes((uint)(times[i] - new DateTime(1980, 1, 1)).TotalSeconds);
                Array.Reverse(secs);
                secs.CopyTo(data, block);
                for (int order = 0; order < 13; order++)
                {
                    BigEndian(u1(i, order)).CopyTo(data, block + U1LevelOffset + 4 * order);
                }
            }
            File.WriteAllBytes(path, data);
        }

        [Fact]
        public void PW336XManager_reads_the_csv_and_harmonics_of_a_folder()
        {
            string root = Path.Combine(Path.GetTempPath(), "p012pw-" + Guid.NewGuid());
            string source = Path.Combine(root, "SD");
            string data = Path.Combine(source, "REC0001");
            Directory.CreateDirectory(Path.Combine(data, "HARMONIC"));
            try
            {
                // The name is lowercased, so the file on disk is meas0001.csv, just as the
                // harmonic file is meas0001.hrm.
                File.WriteAllLines(Path.Combine(data, "MEAS0001.CSV".ToLowerInvariant()), new[]
                {
                    "BRILAVEL PW3365-01(V1.00),SN123456789",
                    "INTERVAL,1min",
                    "WIRING,1P2W",
                    "VT,1.00",
                    "Date,Etime,Status,U1[kV],I1[A],P1[kW]",
                    "2026-01-05 10:00:00,00000:00:00,0000,0.1012,1.234,0.125",
                    "2026-01-05 10:01:00,00000:01:00,0000,0.1015,1.240,0.126",
                });
                var times = new[] { new DateTime(2026, 1, 5, 10, 0, 0), new DateTime(2026, 1, 5, 10, 1, 0) };
                // The level of record i at order o is 100 * (i + 1) + o, so record 0 holds
                // 100..112 and record 1 holds 200..212.
                WriteHrm(Path.Combine(data, "HARMONIC", "meas0001.hrm"), times, (i, order) => 100.0f * (i + 1) + order);
                // The manager is given only root; this file, written in Shift_JIS, names the SD
                // folder that holds REC0001.
                File.WriteAllText(Path.Combine(root, "SourceData.txt"), source + Environment.NewLine, Encoding.GetEncoding("shift_jis"));

                var manager = PW336XManager.GetInstance();
                manager.SetFolders(root);
                var tree = manager.GetSettingData("REC0001");
                Assert.NotNull(tree);
                Assert.Equal(PW336XManager.PW336XType.PW3365, tree.PW336XType);
                Assert.Equal("1min", tree.SVDateTime.IntervalTime);
                Assert.Equal("kV", tree.SVDateTime.ChannelUnits["U"].SubUnit + tree.SVDateTime.ChannelUnits["U"].Unit);
                // Four digits, matching the four decimals of U1 values such as 0.1012.
                Assert.Equal(4, tree.SVDateTime.ChannelUnits["U"].DigitNumber);

                manager.SelectHarmonicsData("REC0001");
                var harmonics = manager.HarmonicsData;
                Assert.Equal(times, harmonics.DateTimes);
                var level = harmonics.GetAverageValues(PW336XReader.Channel.U1, PW336XReader.Unit.Level, 1);
                // Record 1 gives 200 + order for each order from 0 through 12.
                Assert.Equal(Enumerable.Range(0, 13).Select(o => 200.0f + o), level);
                // Original is the level in the unit of the CSV (kV)
                var original = harmonics.GetAverageValues(PW336XReader.Channel.U1, PW336XReader.Unit.Original, 1);
                // Order 1 of record 1 is 201, which becomes 0.201 in kV; the two values are
                // compared to 5 decimal places.
                Assert.Equal(0.201, original[1], 5);
            }
            finally
            {
                // The recursive delete runs even when an assertion fails, and removes both the CSV
                // and the harmonic file.
                Directory.Delete(root, true);
            }
        }
    }
}
