/*
 * Two checks for the harmonics view. The first writes a card folder with a CSV summary and a
 * harmonics file built by another test class's writer. It names the card's source folder in
 * SourceData.txt and lets the manager select the record. It then checks that the peak-level list
 * keeps each order's highest level and its time within the analysed range. The second opens the
 * waveform axis dialog on start and end positions above 10000 and checks that both boxes show them
 * unchanged.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using Xunit;

namespace CSharpTests.P011
{
    public class HarmonicsTests
    {
        /// <summary>A PW3365 card folder (CSV and HARMONIC/*.hrm, average only, 1P2W) as 008 imports it.</summary>
        private static void WriteCard(string data, DateTime[] times, Func<int, int, float> u1)
        {
            Directory.CreateDirectory(Path.Combine(data, "HARMONIC"));
            // Five header rows, then one data row per entry in times. The Etime column counts
            // minutes from the row index.
            var csv = new List<string> { "BRILAVEL PW3365-01(V1.00),SN123456789", "INTERVAL,1min", "WIRING,1P2W", "VT,1.00", "Date,Etime,Status,U1[kV],I1[A],P1[kW]" };
            for (int i = 0; i < times.Length; i++)
            {
                csv.Add(string.Format("{0:yyyy-MM-dd HH:mm:ss},00000:{1:00}:00,0000,0.1000,1.000,0.100", times[i], i));
            }
            File.WriteAllLines(Path.Combine(data, "meas0001.csv"), csv);
            // The u1 delegate gives the level for each row index and harmonic order.
            P012.PW336XTests.WriteHrm(Path.Combine(data, "HARMONIC", "meas0001.hrm"), times, u1);
        }

        [Fact]
        public void Peak_level_list_takes_each_orders_highest_level_and_its_time_within_the_range()
        {
            string root = Path.Combine(Path.GetTempPath(), "p011harm-" + Guid.NewGuid());
            string source = Path.Combine(root, "SD");
            var start = new DateTime(2026, 1, 5, 10, 0, 0);
            var times = new[] { start, start.AddMinutes(1), start.AddMinutes(2), start.AddMinutes(3) };
            // the level at index 1 peaks at minute 3 (outside the range) and at minute 1 within it; index 5 at minute 2
            float[] fundamental = { 100f, 104f, 102f, 110f };
            float[] fifth = { 3f, 2f, 4f, 1f };
            // Order 1 reads from fundamental, order 5 from fifth, and every other order is 0.5.
            WriteCard(Path.Combine(source, "REC0014"), times, (i, order) => order == 1 ? fundamental[i] : order == 5 ? fifth[i] : 0.5f);
            // SourceData.txt names the source folder, written in Shift_JIS and ending with CRLF.
            File.WriteAllText(Path.Combine(root, "SourceData.txt"), source + "\r\n", Encoding.GetEncoding("shift_jis"));
            try
            {
                var manager = PW336XManager.GetInstance();
                manager.SetFolders(root);
                manager.SelectHarmonicsData("REC0014");

                var peaks = new HarmonicsPeakLevelData(new List<HarmonicsPeakLevelData.PeakDataChannel>
                {
                    new HarmonicsPeakLevelData.PeakDataChannel { Channel = PW336XReader.Channel.U1 },
                });
                // The range runs from times[0] to times[2]. Minute 3, where order 1 reaches 110,
                // is left out, so order 1 peaks at 104 at minute 1 and order 5 at 4 at minute 2.
                peaks.Analyze(times[0], times[2]);

                // PeakDatas is indexed by harmonic order first. The second index is 0 in every
                // assertion here.
                var u1 = peaks.PeakDataList[0].PeakDatas;
                Assert.Equal(104f, u1[1, 0].Value);
                Assert.Equal(times[1], u1[1, 0].Time);
                Assert.Equal(4f, u1[5, 0].Value);
                Assert.Equal(times[2], u1[5, 0].Time);
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }

        [Fact]
        public void Axis_settings_open_on_a_waveform_range_past_ten_thousand_points()
        {
            // as FormHarmonicsWave's H-axis button opens the dialog on a 20000-point waveform
            var other = new WaveAxisSettingOther { StartPos = 12000, EndPos = 15000, GraphSize = new Size(800, 600) };
            // The dialog reads these keys from its argument dictionary: 20000 points in all, the
            // smallest and largest form sizes, and both range values at zero.
            var args = new Dictionary<string, object>
            {
                ["pointsMax"] = 20000,
                ["formMin"] = new Size(400, 300),
                ["formMax"] = new Size(1600, 1000),
                ["leftExpRange"] = 0,
                ["rightExpRange"] = 0,
            };
            using (var dlg = new FormWaveAxisSetting(new[] { new WaveAxisSettingParam(), new WaveAxisSettingParam() }, other, args))
            {
                dlg.Show();
                var start = DisplayAxisRangeTests.Field<NumericUpDown>(dlg, "numStartPos");
                var end = DisplayAxisRangeTests.Field<NumericUpDown>(dlg, "numEndPos");
                // Both positions above 10000 must come through unchanged, so neither box may clip
                // them to a smaller maximum.
                Assert.Equal(12000m, start.Value);
                Assert.Equal(15000m, end.Value);
            }
        }
    }
}
