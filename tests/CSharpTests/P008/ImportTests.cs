/*
 * Builds sample input files in code and pushes them through FilterManager. StartInit groups the
 * files found in a folder, the test selects channels, StartImport and StartAggregate write the
 * time-series folder, and LoadChannelStructure reads the channel metadata back for the asserts.
 * The writers cover a logger CSV, a wave container in stripe or block order, a cut-off container
 * and a set of a module file and a daily bin file. DialogTests and ExportTests reuse the CSV and
 * damaged-file writers, and HwHeaderImportTests follows the same flow. Each test works in its own
 * temp folder and deletes it in finally.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using BRILAVEL.GENNECT.One.Gui.Winforms.TreeView;
using BRILAVEL.GENNECT.One.TimeSeries.Import;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Manager;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using Xunit;

namespace CSharpTests.P008
{
    public class ImportTests
    {
        /// <summary>
        /// Time of the first row or sample in every writer here, and the expected start of every
        /// channel.
        /// </summary>
        private static readonly DateTime Start = new DateTime(2026, 1, 5, 10, 0, 0);

        /// <summary>A PW3360 measurement CSV: identification, header lines, column names, data.</summary>
        internal static void WritePowerLoggerCsv(string path, int rows)
        {
            // Four lines precede the data (identification, interval, wiring and column names), so
            // data row i is at line index 4 + i.
            var lines = new List<string>
            {
                "BRILAVEL PW3360-21(V2.48),SN123456789",
                "INTERVAL,1min",
                "WIRING,1P2W",
                "Date,Etime,Status,U1[V],I1[A],P1[kW]",
            };
            for (int i = 0; i < rows; i++)
            {
                // Row i is i minutes after the start, with the elapsed column as
                // hours:minutes:seconds, U1 = 100 + i, I1 = 1.5 + 0.25 i and P1 = 0.15 + 0.01 i;
                // for i = 1 that is 00000:01:00, 101.00, 1.750 and 0.1600.
                lines.Add(string.Format(CultureInfo.InvariantCulture, "{0:yyyy-MM-dd HH:mm:ss},{1:00000}:{2:00}:00,0000,{3:0.00},{4:0.000},{5:0.0000}",
                    Start.AddMinutes(i), i / 60, i % 60, 100.0 + i, 1.5 + i * 0.25, 0.15 + i * 0.01));
            }
            File.WriteAllLines(path, lines);
        }

        /// <summary>
        /// Zero-fills a fixed-size field; a text longer than size makes CopyTo throw.
        /// </summary>
        private static byte[] Pad(string text, int size)
        {
            var b = new byte[size];
            System.Text.Encoding.ASCII.GetBytes(text).CopyTo(b, 0);
            return b;
        }

        /// <summary>
        /// Found by reflection, so the tag itself never appears in the test; Single throws unless
        /// exactly one type name starts with ReadHeader and ends with WV.
        /// </summary>
        private static string WaveContainerTag()
        {
            // the container tag is the suffix of the name of the reader class that handles it
            return typeof(FilterManager).Assembly.GetTypes()
                .Single(t => t.Name.StartsWith("ReadHeader", StringComparison.Ordinal) && t.Name.EndsWith("WV", StringComparison.Ordinal))
                .Name.Substring("ReadHeader".Length);
        }

        /// <summary>
        /// An LR8450 wave container: a 96-byte base block, three 48-byte section entries
        /// (COM_INFO_WAVE, COM_DATA_WAVE and one more), the info records (6-byte ID, 2-byte
        /// big-endian size, text) and the data as stripes of little-endian floats, one per channel,
        /// or with ORDR BLOCK in <paramref name="header"/> one block per channel, each as long as its channel.
        /// </summary>
        internal static void WriteLR8450WaveFile(string path, float[][] channels, Dictionary<string, string> header = null)
        {
            // Sample count of the longest channel. In stripe order every channel is indexed up to
            // it, so all channels must be this long there.
            int n = channels.Max(c => c.Length);
            // Only an ORDR override of BLOCK selects block order; the same override also replaces
            // the value of the ORDR record.
            bool block = header != null && header.ContainsKey("ORDR") && header["ORDR"] == "BLOCK";
            var records = new List<byte>();
            int count = 0;
            // Appends one record: the ID zero-padded to 6 bytes, the value length as two
            // big-endian bytes, then the ASCII value. A header entry with the same ID replaces the
            // given value, and count tracks the number of records.
            Action<string, string> record = (id, value) =>
            {
                if (header != null && header.ContainsKey(id)) value = header[id];
                records.AddRange(Pad(id, 6));
                int len = System.Text.Encoding.ASCII.GetByteCount(value);
                // The two length bytes hold only the low 16 bits of len, so a value must stay
                // under 65536 bytes.
                records.Add((byte)(len >> 8));
                records.Add((byte)len);
                records.AddRange(System.Text.Encoding.ASCII.GetBytes(value));
                count++;
            };
            record("MDEL", "LR8450");
            record("SERI", "123456789");
            record("SAMP", "1");
            record("SECO", "s");
            // DNUM is the longest channel's count even in block order, where each channel also
            // gets its own BCNM.
            record("DNUM", n.ToString(CultureInfo.InvariantCulture));
            record("TTIM", Start.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture));
            record("TENA", "FREE_RUN");
            record("TPOS", "0");
            record("FTOP", "0");
            record("ORDR", "STRIPE");
            record("ENDI", "LE");
            record("CNM1", channels.Length.ToString(CultureInfo.InvariantCulture));
            record("CNM2", channels.Length.ToString(CultureInfo.InvariantCulture));
            // Stripe size at 4 bytes per float channel; SOFS below gives each channel's byte
            // offset inside a stripe.
            record("SSIZ", (4 * channels.Length).ToString(CultureInfo.InvariantCulture));
            for (int c = 0; c < channels.Length; c++)
            {
                string no = (c + 1).ToString(CultureInfo.InvariantCulture);
                record("CBGN", no);
                record("DTYP", "FLOAT");
                record("DSIZ", "4");
                record("SOFS", (4 * c).ToString(CultureInfo.InvariantCulture));
                if (block)
                {
                    // In block order a channel starts after all earlier channels' floats: with
                    // lengths 3 and 5, channel 2 gets BOFS 12 and BCNM 5.
                    record("BOFS", (4 * channels.Take(c).Sum(b => b.Length)).ToString(CultureInfo.InvariantCulture));
                    record("BCNM", channels[c].Length.ToString(CultureInfo.InvariantCulture));
                }
                record("LAB1", "CH" + no);
                record("CHUN", "V");
                record("CEND", no);
            }
            var info = new List<byte>();
            // The info section opens with its tag, its record byte count and its record count,
            // each as decimal text in 16 bytes.
            info.AddRange(Pad("COM_INFO_WAVE", 16));
            info.AddRange(Pad(records.Count.ToString(CultureInfo.InvariantCulture), 16));
            info.AddRange(Pad(count.ToString(CultureInfo.InvariantCulture), 16));
            info.AddRange(records);
            // Block order writes each channel's floats in turn; otherwise the list starts empty
            // and the loop below fills it stripe by stripe.
            var data = block ? channels.SelectMany(c => c.SelectMany(BitConverter.GetBytes)).ToList() : new List<byte>();
            for (int i = 0; i < n && !block; i++)
            {
                foreach (var channel in channels)
                {
                    data.AddRange(BitConverter.GetBytes(channel[i]));
                }
            }
            // The info section follows the 96-byte base block and the three 48-byte section
            // entries, so it starts at byte 240, with the data right after it.
            int infoAddress = 96 + 3 * 48;
            int dataAddress = infoAddress + info.Count;

            var file = new List<byte>();
            var baseBlock = new byte[96];
            // The tag found by reflection opens the base block; model, serial and one more text
            // field sit at offsets 40, 64 and 88.
            Pad(WaveContainerTag(), 8).CopyTo(baseBlock, 0);
            Pad("LR8450", 8).CopyTo(baseBlock, 40);
            Pad("123456789", 16).CopyTo(baseBlock, 64);
            Pad("3", 4).CopyTo(baseBlock, 88);
            file.AddRange(baseBlock);
            file.AddRange(Pad("COM_INFO_WAVE", 16));
            // Section addresses and sizes are hexadecimal text, unlike the decimal counts inside
            // the info section.
            file.AddRange(Pad(infoAddress.ToString("X"), 16));
            file.AddRange(Pad(info.Count.ToString("X"), 16));
            file.AddRange(Pad("COM_DATA_WAVE", 16));
            file.AddRange(Pad(dataAddress.ToString("X"), 16));
            file.AddRange(Pad(data.Count.ToString("X"), 16));
            // A third entry with zero address and size completes the table of three.
            file.AddRange(Pad("COM_OTHER", 16));
            file.AddRange(Pad("0", 16));
            file.AddRange(Pad("0", 16));
            file.AddRange(info);
            file.AddRange(data);
            File.WriteAllBytes(path, file.ToArray());
        }

        /// <summary>
        /// A wave container of an LR8450 whose section table is cut off.
        /// </summary>
        internal static void WriteDamagedWaveFile(string path)
        {
            // Carries the tag and model of a valid container, but its 200 bytes end inside the
            // third section entry and leave the whole section table zero.
            string tag = WaveContainerTag();
            var damaged = new byte[200];
            System.Text.Encoding.ASCII.GetBytes(tag).CopyTo(damaged, 0);
            System.Text.Encoding.ASCII.GetBytes("LR8450").CopyTo(damaged, 40);
            System.Text.Encoding.ASCII.GetBytes("9").CopyTo(damaged, 88);
            File.WriteAllBytes(path, damaged);
        }

        /// <summary>
        /// Depth-first walk of a source tree, parent before children; a null SubItems counts as no
        /// children.
        /// </summary>
        private static IEnumerable<SourceItemBase> Flatten(IEnumerable<SourceItemBase> items)
        {
            foreach (var item in items)
            {
                yield return item;
                foreach (var sub in Flatten(item.SubItems ?? new List<SourceItemBase>()))
                {
                    yield return sub;
                }
            }
        }

        [Fact]
        public void A_power_logger_csv_is_imported_into_a_folder_that_the_model_reads_back()
        {
            string root = Path.Combine(Path.GetTempPath(), "p008-" + Guid.NewGuid());
            string inDir = Path.Combine(root, "in");
            Directory.CreateDirectory(inDir);
            try
            {
                WritePowerLoggerCsv(Path.Combine(inDir, "MEAS0001.CSV"), 5);

                var manager = new FilterManager(root, false, string.Empty, false);
                // the import dialog listens to every event the manager raises
                manager.MessageChanged += (s, e) => { };
                manager.ProgressChanged += (s, e) => { };
                manager.Cancelled += (s, e) => { };
                manager.Completed += (s, e) => { };
                manager.Started += (s, e) => { };
                // Scanning the input folder yields one file group, whose channels are named after
                // the CSV columns without the bracketed units.
                manager.StartInit(new List<string> { inDir }, false, false);
                var group = manager.FileGroupRepository.Single();
                Assert.Equal(new[] { "U1", "I1", "P1" }, group.FileGroupChannelList.Select(c => c.DisplayName));

                // Builds the channel tree shown by the dialogs from the same repository; one of
                // its node names carries the instrument identification from the first CSV line.
                var tree = ChannelSourceItemFactory.Create(ChannelSourceItemFactory.FactoryName.Loaded).GetChannelSourceItems(manager.FileGroupRepository);
                var names = Flatten(tree).Select(i => i.DisplayName).ToList();
                Assert.Contains("U1", names);
                Assert.Contains(names, n => n != null && n.Contains("PW3360"));

                // I1 is left out, so StartImport returns metadata for two channels only.
                group.SelectChannelList.AddRange(group.FileGroupChannelList.Where(c => c.DisplayName != "I1"));
                var metas = manager.StartImport(false, false);
                Assert.Equal(2, metas.Count);
                manager.StartAggregate(metas);

                string folder = manager.TimeSeriesDataRootDir;
                Assert.True(File.Exists(Path.Combine(folder, ImportConstant.ChannelMetaFileName)));
                var back = ChannelStructure.LoadChannelStructure(folder, CommandMode.Import).ChannelMetaData;
                var u1 = back.Single(c => c._Name == "U1");
                var p1 = back.Single(c => c._Name == "P1");
                Assert.Equal("V", u1._Value._Unit);
                Assert.Equal(-4, u1._Value._Resolution);
                Assert.Equal(5, u1._Data._Count);
                // The one-minute interval line is expected as 60 seconds.
                Assert.Equal(60.0, u1._Time._Interval._Interval, 9);
                Assert.Equal(Start.Ticks, u1._Time._Start);
                for (int i = 0; i < 5; i++)
                {
                    // Compared to 3 and 4 decimal places, in line with the 2 and 4 decimals the
                    // CSV writer uses for U1 and P1.
                    Assert.Equal(100.0 + i, u1.GetValue(i), 3);
                    Assert.Equal(0.15 + i * 0.01, p1.GetValue(i), 4);
                }
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    
        [Fact]
        public void A_power_logger_csv_with_a_suspension_row_between_its_data_rows_counts_only_the_data_rows()
        {
            string root = Path.Combine(Path.GetTempPath(), "p008-" + Guid.NewGuid());
            string inDir = Path.Combine(root, "in");
            Directory.CreateDirectory(inDir);
            try
            {
                string file = Path.Combine(inDir, "MEAS0001.CSV");
                WritePowerLoggerCsv(file, 5);
                // the third data row (10:02) holds only its timestamp: the measurement was suspended
                var lines = File.ReadAllLines(file).ToList();
                // Index 6 is past the four leading lines; Split(',')[0] keeps the timestamp alone
                // and drops every value.
                lines[6] = lines[6].Split(',')[0];
                File.WriteAllLines(file, lines);

                var manager = new FilterManager(root, false, string.Empty, false);
                manager.MessageChanged += (s, e) => { };
                manager.ProgressChanged += (s, e) => { };
                manager.Cancelled += (s, e) => { };
                manager.Completed += (s, e) => { };
                manager.Started += (s, e) => { };
                manager.StartInit(new List<string> { inDir }, false, false);
                var group = manager.FileGroupRepository.Single();
                group.SelectChannelList.AddRange(group.FileGroupChannelList);
                manager.StartAggregate(manager.StartImport(false, false));

                var u1 = ChannelStructure.LoadChannelStructure(manager.TimeSeriesDataRootDir, CommandMode.Import).ChannelMetaData.Single(c => c._Name == "U1");
                Assert.Equal(4, u1._Data._Count);
                // The 102 of the emptied row is gone, so the later values move down one index.
                Assert.Equal(new[] { 100.0, 101, 103, 104 }, Enumerable.Range(0, 4).Select(i => Math.Round(u1.GetValue(i), 3)));
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }

        [Fact]
        public void An_LR8450_wave_file_is_imported_into_a_folder_that_the_model_reads_back()
        {
            string root = Path.Combine(Path.GetTempPath(), "p008w-" + Guid.NewGuid());
            string inDir = Path.Combine(root, "in");
            Directory.CreateDirectory(inDir);
            try
            {
                // Two channels of five floats in stripe order with the writer's default 1 s
                // sampling.
                WriteLR8450WaveFile(Path.Combine(inDir, "DATA0001.MEM"), new[] { new float[] { 1, 2, 3, 4, 5 }, new float[] { 10, 20, 30, 40, 50 } });

                var manager = new FilterManager(root, false, string.Empty, false);
                manager.MessageChanged += (s, e) => { };
                manager.ProgressChanged += (s, e) => { };
                manager.Cancelled += (s, e) => { };
                manager.Completed += (s, e) => { };
                manager.Started += (s, e) => { };
                manager.StartInit(new List<string> { inDir }, false, false);
                var group = manager.FileGroupRepository.Single();
                Assert.Equal(new[] { "CH1", "CH2" }, group.FileGroupChannelList.Select(c => c.DisplayName));
                // SAMP 1 with the unit s gives an interval of exactly 1.0.
                Assert.Equal(1.0, group.Interval);

                group.SelectChannelList.AddRange(group.FileGroupChannelList);
                var metas = manager.StartImport(false, false);
                manager.StartAggregate(metas);

                var back = ChannelStructure.LoadChannelStructure(manager.TimeSeriesDataRootDir, CommandMode.Import).ChannelMetaData;
                var ch2 = back.Single(c => c._Name == "CH2");
                Assert.Equal("V", ch2._Value._Unit);
                Assert.Equal(Start.Ticks, ch2._Time._Start);
                Assert.Equal(new[] { 10.0, 20, 30, 40, 50 }, Enumerable.Range(0, 5).Select(i => ch2.GetValue(i)));
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    
        /// <summary>Imports every channel of the wave file written by <paramref name="write"/> and reads the channels back.</summary>
        private static List<ChannelMetaData> ImportWaveFile(Action<string> write)
        {
            string root = Path.Combine(Path.GetTempPath(), "p008w-" + Guid.NewGuid());
            string inDir = Path.Combine(root, "in");
            Directory.CreateDirectory(inDir);
            try
            {
                write(Path.Combine(inDir, "DATA0001.MEM"));
                var manager = new FilterManager(root, false, string.Empty, false);
                manager.MessageChanged += (s, e) => { };
                manager.ProgressChanged += (s, e) => { };
                manager.Cancelled += (s, e) => { };
                manager.Completed += (s, e) => { };
                manager.Started += (s, e) => { };
                manager.StartInit(new List<string> { inDir }, false, false);
                var group = manager.FileGroupRepository.Single();
                group.SelectChannelList.AddRange(group.FileGroupChannelList);
                manager.StartAggregate(manager.StartImport(false, false));
                return ChannelStructure.LoadChannelStructure(manager.TimeSeriesDataRootDir, CommandMode.Import).ChannelMetaData;
            }
            finally
            {
                // The temp folder is removed before the caller inspects the returned list.
                Directory.Delete(root, true);
            }
        }

        [Fact]
        public void A_block_wave_file_takes_no_sample_past_the_count_of_a_channel()
        {
            // Channel 1 has 3 samples and channel 2 has 5; in block order channel 2's floats
            // follow channel 1's directly, so reading past 3 would pick them up.
            var back = ImportWaveFile(path => WriteLR8450WaveFile(path, new[] { new float[] { 1, 2, 3 }, new float[] { 10, 20, 30, 40, 50 } },
                new Dictionary<string, string> { { "ORDR", "BLOCK" } }));
            var ch1 = back.Single(c => c._Name == "CH1");
            Assert.Equal(3, ch1._Data._Count);
            // A minimum of 1 and an average of (1 + 2 + 3) / 3 = 2 show that none of channel 2's
            // values, 10 to 50, were taken in.
            Assert.Equal(1.0, ch1._Value._Statistic._Min);
            Assert.Equal(2.0, ch1._Value._Statistic._Avg, 9);
        }

        [Fact]
        public void A_wave_file_with_samples_before_its_trigger_starts_before_the_trigger_time()
        {
            // 10 us samples, the trigger at the fourth: the first sample is 30 us before it
            var back = ImportWaveFile(path => WriteLR8450WaveFile(path, new[] { new float[] { 1, 2, 3, 4, 5 } },
                new Dictionary<string, string> { { "SAMP", "10" }, { "SECO", "us" }, { "TENA", "ON" }, { "TPOS", "3" } }));
            var time = back.Single()._Time;
            // The test divides the sub-tick field by 1000 and adds it as ticks; the expected start
            // is 3 × 10 µs = 30 µs, that is 300 ticks, before the trigger time.
            Assert.Equal(Start.AddTicks(-300), new DateTime(time._Start).AddTicks(time._Start_100ps_999999900ps / 1000));
        }

        [Fact]
        public void An_LR5000_set_is_imported_from_its_module_ini_and_daily_bin_files()
        {
            string root = Path.Combine(Path.GetTempPath(), "p008l-" + Guid.NewGuid());
            string set = Path.Combine(root, "in", "LR5000");
            string module = Path.Combine(set, "SET", "Module");
            Directory.CreateDirectory(module);
            Directory.CreateDirectory(Path.Combine(set, "Y2026_01"));
            try
            {
                // module settings: 78-byte header, then 88 bytes per channel (unit at 12, comment at 46)
                uint first = (uint)(Start - new DateTime(2000, 1, 1)).TotalSeconds;
                // Four samples one minute apart, matching the interval stored in the day file.
                int count = 4, interval = 60;
                // The last sample is first + 60 × 3 = first + 180 seconds.
                uint last = first + (uint)(interval * (count - 1));
                var ini = new byte[78 + 88 * 2];
                System.Text.Encoding.ASCII.GetBytes("LR5011").CopyTo(ini, 2);
                System.Text.Encoding.ASCII.GetBytes("123456789").CopyTo(ini, 14);
                // first and last go in at offsets 68 and 72 as unsigned seconds counted from the
                // base date subtracted above.
                BitConverter.GetBytes(first).CopyTo(ini, 68);
                BitConverter.GetBytes(last).CopyTo(ini, 72);
                // Channel count at offset 76, right before the first 88-byte channel entry at 78.
                BitConverter.GetBytes((ushort)2).CopyTo(ini, 76);
                for (int c = 0; c < 2; c++)
                {
                    int o = 78 + 88 * c;
                    BitConverter.GetBytes((short)-1).CopyTo(ini, o + 6);
                    BitConverter.GetBytes((short)-1).CopyTo(ini, o + 8);
                    System.Text.Encoding.ASCII.GetBytes(c == 0 ? "degC" : "%RH").CopyTo(ini, o + 12);
                    // The comment becomes the channel name, which the asserts expect with the
                    // suffix -Instant.
                    System.Text.Encoding.ASCII.GetBytes(c == 0 ? "Temp" : "Humid").CopyTo(ini, o + 46);
                }
                File.WriteAllBytes(Path.Combine(module, "room_001.ini"), ini);
                // one day file: 24-byte header (first and last time, interval), then the floats
                var header = new byte[24];
                // The day file repeats the first and last times at offsets 4 and 8.
                BitConverter.GetBytes(first).CopyTo(header, 4);
                BitConverter.GetBytes(last).CopyTo(header, 8);
                // Interval of 60 s at offset 12; the rest of the 24-byte header stays zero.
                BitConverter.GetBytes(interval).CopyTo(header, 12);
                var bin = new List<byte>(header);
                // Samples are interleaved per time step, Temp then Humid: 20 + i and 50 + 2 i.
                for (int i = 0; i < count; i++)
                {
                    bin.AddRange(BitConverter.GetBytes(20f + i));
                    bin.AddRange(BitConverter.GetBytes(50f + 2 * i));
                }
                // The day file goes into the month folder, with a name that repeats the serial
                // written into the module file.
                File.WriteAllBytes(Path.Combine(set, "Y2026_01", "D05_123456789_001.bin"), bin.ToArray());

                var manager = new FilterManager(root, false, string.Empty, false);
                manager.MessageChanged += (s, e) => { };
                manager.ProgressChanged += (s, e) => { };
                manager.Cancelled += (s, e) => { };
                manager.Completed += (s, e) => { };
                manager.Started += (s, e) => { };
                // The folder passed in is one level above the set folder, which holds SET/Module
                // and the month folder.
                manager.StartInit(new List<string> { Path.Combine(root, "in") }, false, false);
                var group = manager.FileGroupRepository.Single();
                Assert.Equal(new[] { "Temp-Instant", "Humid-Instant" }, group.FileGroupChannelList.Select(c => c.DisplayName));
                Assert.Equal(60.0, group.Interval);

                group.SelectChannelList.AddRange(group.FileGroupChannelList);
                var metas = manager.StartImport(false, false);
                manager.StartAggregate(metas);

                var back = ChannelStructure.LoadChannelStructure(manager.TimeSeriesDataRootDir, CommandMode.Import).ChannelMetaData;
                var humid = back.Single(c => c._Name == "Humid-Instant");
                // Exact equality holds because 50, 52, 54 and 56 are stored exactly as floats.
                Assert.Equal(new[] { 50.0, 52, 54, 56 }, Enumerable.Range(0, 4).Select(i => humid.GetValue(i)));
                Assert.Equal(Start.Ticks, humid._Time._Start);
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    }
}
