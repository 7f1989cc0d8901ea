/*
 * Points the user settings at a temporary folder through `XDG_CONFIG_HOME` and saves ";" as
 * separator and "," as decimal mark. It then writes three CSVs with `ChannelCSVOutput`: absolute
 * times thinned by an interval, relative times over a given range, and an analysis export that
 * counts alarms per hour across midnight. The `finally` block restores the variable and deletes
 * both folders.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using Xunit;
using Constant = BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;

namespace CSharpTests.P012
{
    /// <summary>
    /// The CSV writer reads separator and decimal mark from the user settings, which the test
    /// points at a temp folder for the process, so it shares the settings collection.
    /// </summary>
    [Collection("P016 settings")]
    public class CsvOutputTests
    {
        /// <summary>
        /// Returns the "No.;" header line and every non-empty line after it. On failure the
        /// assertion message shows the whole file.
        /// </summary>
        private static string[] DataRows(string csv)
        {
            var lines = File.ReadAllLines(csv);
            int head = Array.FindIndex(lines, l => l.StartsWith("No.;", StringComparison.Ordinal));
            Assert.True(head >= 0, string.Join("\n", lines));
            return lines.Skip(head).Where(l => l.Length > 0).ToArray();
        }

        [Fact]
        public void CSVOutput_writes_what_its_settings_ask_for()
        {
            // The old value is kept so it can be restored; restoring null leaves the variable
            // unset again.
            string old = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
            string cfg = Path.Combine(Path.GetTempPath(), "p012cfg-" + Guid.NewGuid());
            string root = RecordedFolder.NewRoot();
            string outDir = Path.Combine(root, "out");
            Directory.CreateDirectory(cfg);
            Directory.CreateDirectory(outDir);
            // Set before `LoadSetting` so that both reading and saving use the temporary folder.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", cfg);
            try
            {
                var user = GennectOneCommonUserSetting.LoadSetting();
                user.Common.CsvSeparator = ";";
                user.Common.CsvDecimal = ",";
                user.SaveSetting();

                var ch1 = RecordedFolder.Write(root, "CH1", "V", new[] { 0.0, 1.25, 2.5, 3.75, 5.0, 6.25 });
                var ch2 = RecordedFolder.Write(root, "CH2", "A", new[] { 0.0, 2.5, 5.0, 7.5, 10.0, 12.5 });
                RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { ch1, ch2 });
                var channels = ChannelStructure.LoadChannelStructure(root).ChannelMetaData;

                var csv = new AutoGenerateCsv
                {
                    TargetDir = outDir,
                    FileNameBody = "absolute",
                    DecimalDigits = 3,
                    TimeFormat = AutoGenerateCsv.TimeFormatType.FormatType01,
                    TargetSaveMethod = AutoGenerateCsv.OutputSaveMethod.Overwrite,
                    FileNamePostfix = AutoGenerateCsv.FileNamePostfixType.None,
                };
                // `intervalCount` 2 keeps every second sample, indices 0, 2 and 4. CH1 gives 0,
                // 2.5 and 5.0 at 10:00:00, :02 and :04. With three decimals and a comma mark, 2.5
                // is written 2,500E+00 and CH2's 10 is written 1,000E+01.
                var args = new Dictionary<string, object> { { "autoGenerateCsv", csv }, { "channelList", channels }, { "intervalCount", 2 } };
                Assert.True(new ChannelCSVOutput().CSVOutput(args, out string err), err);
                Assert.Equal(new[]
                {
                    "No.;Time;ms;CH1(V);CH2(A)",
                    "1;2026-01-05 10:00:00;000;0,000E+00;0,000E+00",
                    "2;2026-01-05 10:00:02;000;2,500E+00;5,000E+00",
                    "3;2026-01-05 10:00:04;000;5,000E+00;1,000E+01",
                }, DataRows(Path.Combine(outDir, "absolute.csv")));

                // relative time axis, over the range the caller gives (here the whole record)
                csv.FileNameBody = "relative";
                // `FormatType02` writes relative times; in the expected row the time keeps "." as
                // its mark and the ms column is empty.
                csv.TimeFormat = AutoGenerateCsv.TimeFormatType.FormatType02;
                // The range runs from 0 to 5 s in ticks, which covers all six samples. That gives
                // the header plus 6 rows, and row 4 is sample No. 4 at 3.000 s with values 3.75
                // and 7.5.
                args = new Dictionary<string, object>
                {
                    { "autoGenerateCsv", csv }, { "channelList", channels },
                    { "rangeStart", 0L }, { "rangeStop", TimeSpan.FromSeconds(5).Ticks },
                };
                Assert.True(new ChannelCSVOutput().CSVOutput(args, out err), err);
                var rows = DataRows(Path.Combine(outDir, "relative.csv"));
                Assert.Equal(7, rows.Length);
                Assert.Equal("4;3.000s;;3,750E+00;7,500E+00", rows[4]);

                // an analysis export counts a channel's alarms per hour, also over midnight
                var night = RecordedFolder.Write(root, "CH3", "V", new[] { 1.0, 2.0, 3.0 });
                // The record spans 23:59:59 to 00:00:01, so the hourly count covers hour 23 of one
                // day and hour 00 of the next.
                night._Time._Start = new DateTime(2026, 1, 5, 23, 59, 59).Ticks;
                night._Time._Stop = new DateTime(2026, 1, 6, 0, 0, 1).Ticks;
                night._Value._IsAlarm = true;
                // One alarm at data index 1, dated 00:00:00 on the second day, so hour 23 counts 0
                // and hour 00 counts 1.
                var alarm = new AlarmEvent("ICON_A", night._Id, 1, new AlarmCondition("2026-01-06 00:00:00.000", "0001-01-01 00:00:00.000", "0001-01-01 00:00:00.000", 2.0, string.Empty, 1.5, 0.0, "high", 2, "V", string.Empty));
                // The event file lies beside the channel's data file, where the exporter reads
                // alarms.
                File.WriteAllText(Path.Combine(Path.GetDirectoryName(night.ChannelDataFile), Constant.ChannelEventFileName), JsonNetSerializer.Serialize(new List<EventBase> { alarm }));
                csv.FileNameBody = "alarms";
                // Analysis mode adds the alarm-count section after the "#Alarm Count Statistics"
                // marker.
                csv.SystemType = AutoGenerateCsv.CallSystemType.Analysis;
                args = new Dictionary<string, object> { { "autoGenerateCsv", csv }, { "channelList", new List<ChannelMetaData> { night } } };
                Assert.True(new ChannelCSVOutput().CSVOutput(args, out err), err);
                var lines = File.ReadAllLines(Path.Combine(outDir, "alarms.csv"));
                // Skips the marker and the line after it, then takes the header and both hour
                // rows; the single channel listed is headed CH1.
                Assert.Equal(new[] { "No.;Time;CH1", "1;23:00;0", "2;00:00;1" }, lines.SkipWhile(l => l != "#Alarm Count Statistics").Skip(2).Take(3));
            }
            finally
            {
                // Restores the environment before deleting the folders, so later tests see the
                // original settings location.
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", old);
                Directory.Delete(cfg, true);
                Directory.Delete(root, true);
            }
        }
    }
}
