/*
 * Builds a binary recording of 512-byte header blocks followed by sample data, and checks that
 * FilterManager lists its two channels, imports them and stores metadata that reads back with
 * scaled values. The writer reserves every block first. It fills the header fields once the block
 * count is known, then appends the samples interleaved by sample index. The test runs StartInit,
 * selects every channel, and runs StartImport and StartAggregate before loading the channel
 * structure from the data root.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Manager;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using Xunit;

namespace CSharpTests.P008
{
    public class HwHeaderImportTests
    {
        /// <summary>
        /// Trigger date and time written into the header, and expected back as the start of each
        /// channel.
        /// </summary>
        private static readonly DateTime Start = new DateTime(2026, 1, 5, 10, 0, 0);

        /// <summary>
        /// An MR6000 "HW" file: 512-byte header blocks of 12-byte text fields (block 1: ID, block
        /// count, model, version, mode, data count, trigger date and time, sampling, trigger
        /// position, trigger enable), then HW00 (top number, stripe size), HW01 (offset/size per
        /// channel), one HC block per analog channel followed by its second block (comment, and
        /// factor and zero as doubles at fields 18 and 19), then stripes of big-endian ushorts.
        /// </summary>
        internal static void WriteMR6000File(string path, ushort[][] channels, double factor, double zero)
        {
            // Blocks in file order. block appends a zeroed block, so the order of the calls below
            // fixes the layout.
            var blocks = new List<byte[]>();
            Func<byte[]> block = () => { var b = new byte[512]; blocks.Add(b); return b; };
            // Field n starts at byte 12·n of its block, with the text in ASCII; the bytes after a
            // short text stay zero.
            Action<byte[], int, string> field = (b, n, text) => Encoding.ASCII.GetBytes(text).CopyTo(b, n * 12);

            var head = block();
            var hw00 = block();
            var hw01 = block();
            var hcs = new List<byte[]>();
            // Each channel adds its HC block and then its second block, so two channels give the
            // order header, HW00, HW01, HC1, second 1, HC2, second 2.
            for (int c = 0; c < channels.Length; c++)
            {
                hcs.Add(block());
                var second = block();
                field(second, 0, "HC02");
                // The comment is UTF-16 from field 3 on; it shows up in parentheses in the display
                // name, as in UNIT1-CH1(in1).
                Encoding.Unicode.GetBytes("in" + (c + 1)).CopyTo(second, 3 * 12);
                // BitConverter writes the doubles in the machine's byte order, unlike the
                // big-endian samples.
                BitConverter.GetBytes(factor).CopyTo(second, 18 * 12);
                BitConverter.GetBytes(zero).CopyTo(second, 19 * 12);
            }

            field(head, 0, "HW");
            // Filled only after the loop so the count includes every channel block: 3 + 2 × 2 = 7
            // for two channels.
            field(head, 1, blocks.Count.ToString(CultureInfo.InvariantCulture));
            field(head, 2, "MR6000");
            field(head, 3, "V1.00");
            field(head, 4, "MEM");
            // The data count is the first channel's length, and the sample loop indexes every
            // channel up to it, so all channels must be at least that long.
            field(head, 6, channels[0].Length.ToString(CultureInfo.InvariantCulture));
            field(head, 7, Start.ToString("yy/MM/dd", CultureInfo.InvariantCulture));
            field(head, 8, Start.ToString("HH:mm:ss", CultureInfo.InvariantCulture));
            field(head, 12, "10ms");
            field(head, 17, "0");
            field(head, 40, "FREE_RUN");

            field(hw00, 0, "HW00");
            field(hw00, 2, "0");
            // Stripe size in bytes, one 2-byte word per channel: 4 for two channels.
            field(hw00, 4, (2 * channels.Length).ToString(CultureInfo.InvariantCulture));

            field(hw01, 0, "HW01");
            field(hw01, 1, channels.Length.ToString(CultureInfo.InvariantCulture));
            for (int c = 0; c < channels.Length; c++)
            {
                // class, unit 01, channel, one word each, offset in the stripe
                field(hw01, 2 + c, string.Format(CultureInfo.InvariantCulture, "C01{0:00} 1 {1:000}", c + 1, 2 * c));
                var hc = hcs[c];
                field(hc, 0, "HC");
                field(hc, 1, "1-" + (c + 1));
                field(hc, 21, "OFF");
                field(hc, 22, "V");
                field(hc, 23, "1");
                field(hc, 24, "0");
                field(hc, 28, "100%");
                field(hc, 30, "255 000 000");
                field(hc, 37, "OFF");
                field(hc, 38, "1:1");
            }

            var file = new List<byte>();
            blocks.ForEach(file.AddRange);
            // Each stripe holds one big-endian word per channel for one sample index, with the
            // high byte first.
            for (int i = 0; i < channels[0].Length; i++)
            {
                foreach (var channel in channels)
                {
                    file.Add((byte)(channel[i] >> 8));
                    file.Add((byte)channel[i]);
                }
            }
            File.WriteAllBytes(path, file.ToArray());
        }

        [Fact]
        public void An_MR6000_hw_header_file_is_imported_into_a_folder_that_the_model_reads_back()
        {
            string root = Path.Combine(Path.GetTempPath(), "p008h-" + Guid.NewGuid());
            string inDir = Path.Combine(root, "in");
            Directory.CreateDirectory(inDir);
            try
            {
                // Values are raw × factor + zero: 1000 × 0.001 − 1 = 0 and 3000 × 0.001 − 1 = 2,
                // as expected below.
                WriteMR6000File(Path.Combine(inDir, "WAVE0001.MEM"), new[] { new ushort[] { 1000, 1100, 1200, 1300 }, new ushort[] { 3000, 2000, 1000, 0 } }, 0.001, -1.0);

                // All five events get empty handlers before anything starts, as in the other
                // import tests.
                var manager = new FilterManager(root, false, string.Empty, false);
                manager.MessageChanged += (s, e) => { };
                manager.ProgressChanged += (s, e) => { };
                manager.Cancelled += (s, e) => { };
                manager.Completed += (s, e) => { };
                manager.Started += (s, e) => { };
                // Scans the folder; exactly one file group is expected in FileGroupRepository
                // afterwards.
                manager.StartInit(new List<string> { inDir }, false, false);
                var group = manager.FileGroupRepository.Single();
                Assert.Equal(new[] { "UNIT1-CH1(in1)", "UNIT1-CH2(in2)" }, group.FileGroupChannelList.Select(c => c.DisplayName));
                // The 10ms sampling field gives an interval of 0.01 s, compared to nine decimal
                // places.
                Assert.Equal(0.01, group.Interval, 9);

                // Channels have to be selected before StartImport, and StartAggregate has to run
                // on its result before the folder can be read back.
                group.SelectChannelList.AddRange(group.FileGroupChannelList);
                var metas = manager.StartImport(false, false);
                manager.StartAggregate(metas);

                var back = ChannelStructure.LoadChannelStructure(manager.TimeSeriesDataRootDir, CommandMode.Import).ChannelMetaData;
                var ch1 = back.Single(c => c._Name == "UNIT1-CH1(in1)");
                var ch2 = back.Single(c => c._Name == "UNIT1-CH2(in2)");
                Assert.Equal("V", ch1._Value._Unit);
                Assert.Equal("MR6000", ch1._Instrument._Model);
                Assert.Equal(Start.Ticks, ch1._Time._Start);
                // Rounded to six places because scaling by 0.001 is not exact in binary floating
                // point.
                Assert.Equal(new[] { 0.0, 0.1, 0.2, 0.3 }, Enumerable.Range(0, 4).Select(i => Math.Round(ch1.GetValue(i), 6)));
                Assert.Equal(new[] { 2.0, 1.0, 0.0, -1.0 }, Enumerable.Range(0, 4).Select(i => Math.Round(ch2.GetValue(i), 6)));
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    }
}
