/*
 * Tests a simulated logging source and the round trip of the auto-generate settings. The first
 * test runs LoggingMon's blocking Start on a task and stops it from the fourth QmeasCompleted
 * handler. It then checks each row's channel order, value range and agreement with CalcValue, and
 * the spacing of the logged times. The second test builds monthly report settings and CSV output
 * settings and sends them through the serializer used for settings files. It checks which fields
 * come back as set and which come back mapped, then copies the result into a weekly setting to
 * check that the channel list is not shared.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.XLogging;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using Xunit;

namespace CSharpTests.P015
{
    public class LoggingModelTests
    {
        [Fact]
        public void LoggingMonDeliversRowsWithTheAskedAmplitudeAndInterval()
        {
            var products = new ProductList();
            // One product with two channels. Values are checked against CalcValue, not against
            // replies from an instrument.
            products.AddProduct("BRILAVEL", "LR8450", "7", "1.00", new ConnectionLan("127.0.0.1", "1", "u", "m", "LR8450", false),
                new Dictionary<string, object>() { { "channels", new Dictionary<string, string>() { { "CH1__U1", "a" }, { "CH1__U2", "b" } } } });
            // 2.5 is the amplitude that every value is checked against below, and the logged times
            // are expected 1000 ms apart.
            var logging = new LoggingMon(1000, 1000, TimeSpan.Zero, 0, 2.5);
            var events = new List<QmeasCompletedEventArgs>();
            logging.QmeasCompleted += (s, e) =>
            {
                events.Add(e);
                // Stopping from inside the handler on its fourth call is what lets the blocking
                // Start return with exactly four events.
                if (events.Count == 4)
                {
                    logging.Stop(products, true);
                }
            };

            // Running Start on a task means a hang fails the test after 20 seconds instead of
            // blocking the test run.
            Assert.True(Task.Run(() => logging.Start(products)).Wait(20000));

            Assert.Equal(4, events.Count);
            var values = events.SelectMany(e => e.Qmeas).Select(r => double.Parse((string)r["value"], System.Globalization.CultureInfo.InvariantCulture)).ToList();
            Assert.All(values, v => Assert.InRange(Math.Abs(v), 0.0, 2.5));
            // More than two distinct values shows that the output changes over time rather than
            // repeating one number.
            Assert.True(values.Distinct().Count() > 2);
            foreach (var e in events)
            {
                Assert.Equal(new[] { "CH1__U1", "CH1__U2" }, e.Qmeas.Select(r => ((Dictionary<string, string>)r["sensor"])["ch"]));
                // Every measurement time is expected to fall on a whole second.
                Assert.Equal(0, e.MeasurementTime.Millisecond);
                foreach (var row in e.Qmeas)
                {
                    // The row holds the sine of its own (rounded) time.
                    double expected = logging.CalcValue((DateTime)row["datetime"], e.Qmeas.IndexOf(row), 2);
                    double actual = double.Parse((string)row["value"], System.Globalization.CultureInfo.InvariantCulture);
                    Assert.True(Math.Abs(expected - actual) < 0.001, expected + " != " + actual);
                }
            }
            // Logged samples (after the first, pre-start one) are one interval apart.
            var logged = events.Where(e => e.IsLogging).Select(e => e.MeasurementTime).ToList();
            Assert.True(logged.Count >= 2);
            for (int i = 1; i < logged.Count; i++)
            {
                // Consecutive logged times are compared for exact equality with 1000 ms, so any
                // drift or jitter fails the test.
                Assert.Equal(1000, (logged[i] - logged[i - 1]).TotalMilliseconds);
            }
        }

        [Fact]
        public void AutoGenerateSettingsRoundTripThroughTheCallersJson()
        {
            var report = new AutoGenerateReportMonthly()
            {
                IsEnabled = true,
                TargetType = AutoGenerateBase.OutputLocationType.USER,
                TargetDir = "/tmp/report",
                DisplayItem = AutoGenerateReport.ReportDisplayItemType.DataList | AutoGenerateReport.ReportDisplayItemType.表示_警報発令有無,
                StartMonthlyReport = 21,
            };
            // The channel's flag combination of Avg and Max must survive the round trip unchanged.
            report.Channels.Add(new AutoGenerateReport.ReportChannelInfo() { Model = "LR8450", Serial = "1", IdName = "CH1__U1", DisplayChannelItemType = AutoGenerateReport.ReportDisplayChannelItemType.Avg | AutoGenerateReport.ReportDisplayChannelItemType.Max });
            report.SettingList.AggrInterval = AutoGenerateReport.AggrIntervalType.Hour1;
            report.SettingList.ResultDisplayItem = AutoGenerateReport.AggrResultDispayItem.Average | AutoGenerateReport.AggrResultDispayItem.MaxTime;
            // Only entry 5 is edited. The count check after the reload catches a list that grew
            // instead of being replaced.
            report.SettingDemandCalc.ListTimeZoneInfo[5].DivisionHour = 22;
            report.SettingDemandCalc.ListTimeZoneInfo[5].EcostCoef = 1.25;
            report.AlarmChannels["/tmp/a"] = new List<string>() { "x" };
            var csv = new AutoGenerateCsv() { IsEnabled = true, OutputChannelRange = AutoGenerateCsv.OutputChannelRangeType.SelectedChannels, CsvChName = AutoGenerateCsv.CsvChNameType.InsNameWithUnit };
            csv.LoggingDirs.Add("/tmp/log");

            // The callers' JSON: 016 Serializer.JsonSerializer (settings files, deep copies).
            var report2 = JsonSerializer.Deserialize<AutoGenerateReportMonthly>(JsonSerializer.Serialize(report, Encoding.UTF8), Encoding.UTF8);
            var csv2 = JsonSerializer.Deserialize<AutoGenerateCsv>(JsonSerializer.Serialize(csv, Encoding.UTF8), Encoding.UTF8);

            Assert.True(report2.IsEnabled);
            // The test expects USER to read back as Custom, and Hour1 further down to read back as
            // HOUR.
            Assert.Equal(AutoGenerateBase.OutputLocationType.Custom, report2.TargetType);
            Assert.Equal("/tmp/report", report2.TargetDir);
            Assert.Equal(report.DisplayItem, report2.DisplayItem);
            Assert.Equal(21, report2.StartMonthlyReport);
            // Type is Monthly because the object is an AutoGenerateReportMonthly, not because the
            // field was set.
            Assert.Equal(AutoGenerateReport.ReportType.Monthly, report2.Type);
            Assert.Equal("CH1__U1", report2.Channels.Single().IdName);
            Assert.Equal(report.Channels[0].DisplayChannelItemType, report2.Channels[0].DisplayChannelItemType);
            Assert.Equal(AutoGenerateReport.AggrIntervalType.HOUR, report2.SettingList.AggrInterval);
            Assert.Equal(report.SettingList.ResultDisplayItem, report2.SettingList.ResultDisplayItem);
            Assert.Equal(22, report2.SettingDemandCalc.ListTimeZoneInfo[5].DivisionHour);
            Assert.Equal(1.25, report2.SettingDemandCalc.ListTimeZoneInfo[5].EcostCoef);
            Assert.Equal(6, report2.SettingDemandCalc.ListTimeZoneInfo.Count);
            Assert.Equal("x", report2.AlarmChannels["/tmp/a"].Single());
            Assert.Equal(AutoGenerateCsv.OutputChannelRangeType.SelectedChannels, csv2.OutputChannelRange);
            Assert.Equal(AutoGenerateCsv.CsvChNameType.InsNameWithUnit, csv2.CsvChName);
            Assert.Equal(new[] { "/tmp/log" }, csv2.LoggingDirs);

            // A weekly setting built from the daily one keeps its own period fields.
            var weekly = new AutoGenerateReportWeekly() { StartWeeklyReport = DayOfWeek.Wednesday };
            weekly.CopyAutoGenerateReport(report2);
            Assert.Equal(DayOfWeek.Wednesday, weekly.StartWeeklyReport);
            Assert.Equal(AutoGenerateReport.ReportType.Monthly, weekly.Type);
            Assert.Equal("CH1__U1", weekly.Channels.Single().IdName);
            // Renaming the copy's channel must leave the source unchanged, so the channel list
            // must not be shared between them.
            weekly.Channels[0].IdName = "other";
            Assert.Equal("CH1__U1", report2.Channels[0].IdName);
        }
    }
}
