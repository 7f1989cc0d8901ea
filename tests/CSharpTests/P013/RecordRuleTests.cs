/*
 * Feeds hand-made receipts straight into a real-time logging controller to check how each one is
 * stored. Prepare runs CommandRunMonitor with a product pointed at an unused port. It then calls,
 * by reflection, the two private steps the acquisition thread takes before its first receipt.
 * Receive wraps one reading per call in a QmeasCompletedEventArgs and passes it to
 * MeasurementDataNotify. The first test reads the stored number back from the reading dictionary.
 * The second reads the private nextDate field and the files of both records after a division.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.XLogging;
using MonitoringLibrary;
using MonitoringLibrary.XController;
using Xunit;

namespace CSharpTests.P013
{
    /// <summary>
    /// The rules a monitoring run applies to each receipt (special values, division of files),
    /// fed to the controller as the acquisition thread's work queue feeds it.
    /// </summary>
    public class RecordRuleTests
    {
        /// <summary>
        /// Model and serial joined by #, the key used in the channel-to-id table.
        /// </summary>
        private const string Key = "LR8450#313000003";

        /// <summary>
        /// Invokes a non-public instance method by name on the object's runtime type; with a wrong
        /// name, GetMethod returns null and the call throws.
        /// </summary>
        private static object Call(object target, string method, params object[] args)
        {
            return target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(target, args);
        }

        /// <summary>
        /// A run as CommandRunMonitor prepares it (channels.cmf and empty data under dir when logging),
        /// with no instrument to poll: the test hands the receipts in itself.
        /// </summary>
        private static RealTimeLoggingMainController Prepare(string dir, bool isLogging)
        {
            // One second between samples, matching the one-second steps the tests use for their
            // receipt times.
            const int interval = 1000;
            var main = new MainViewController();
            var rt = new RealTimeLoggingMainController(main);
            main.RTMainController = rt;
            rt.SystemManager = new Brilavel.SmartSite.MainObject.ClassSystemManager("P013");
            var channels = new Dictionary<string, string> { { "CH1__U1", "voltage" } };
            var config = new ProductIoManager.LoggingConfiguration
            {
                IntervalMs = interval,
                IntervalMonitorMs = interval,
                Duration = TimeSpan.Zero,
                IsDivision = true,
                SpanDivision = new ProductIoManager.LoggingConfiguration.Division(0, 0, 1),
                LoggingDir = dir,
                SpecialValueConvertTable = new Dictionary<string, string> { { "OVER", "9.9999E+99" }, { "--", "9.9994E+99" } },
                ChannelToIdConvertTable = new Dictionary<string, Dictionary<string, string>> { { Key, new Dictionary<string, string> { { "CH1__U1", "ch-uuid-1" } } } },
                LoggingConfigExtSetting = new ProductIoManager.LoggingConfiguration.LoggingConfigExt(),
                AutoGenerateCsvSetting = new AutoGenerateCsv(),
                AutoGenerateReportSetting = new AutoGenerateReport(),
                AutoGenerateReportWeeklySetting = new AutoGenerateReportWeekly(),
                AutoGenerateReportMonthlySetting = new AutoGenerateReportMonthly(),
                GraphItemCsvSetting = new AutoGenerateCsv(),
            };
            // Port 1 on loopback; the tests never poll it and supply every receipt themselves.
            var connection = new ConnectionLan("127.0.0.1", "1", Guid.NewGuid().ToString(), string.Empty, "LR8450", false);
            var productIoManager = new ProductIoManager(config, new List<ProductIoManager.ProductInfo>
            {
                new ProductIoManager.ProductInfo("BRILAVEL", "LR8450", "313000003", "V1.20", connection, channels, interval, interval, TimeSpan.Zero),
            });
            var parameter = new Dictionary<string, object>
            {
                { "result", true }, { "productList", new ProductList() },
                { "loggingConfiguration", new Dictionary<string, object> { { "intervalMs", interval }, { "intervalMonitorMs", interval }, { "duration", TimeSpan.Zero }, { "devideCount", 86400L }, { "dataDir", dir }, { "timeoutConnect", 2000 }, { "timeoutReceive", 2000 } } },
                { "productIoManager", productIoManager }, { "isLogging", isLogging },
                { "calcChannels", new List<BRILAVEL.GENNECT.One.Common.Model.ChannelCalcInfo>() }, { "systemManager", null },
            };
            main.Execute(main.CommandRunMonitor, parameter);
            // What the acquisition thread does before its first receipt.
            Call(rt, "SetCalcChannelIndex");
            Call(rt, "M_logging_StartupLoggingComeleted", null, null);
            return rt;
        }

        /// <summary>
        /// Returns the same dictionary it sent, so callers can read the value2 entry the controller
        /// adds to it.
        /// </summary>
        private static Dictionary<string, object> Receive(RealTimeLoggingMainController rt, DateTime time, string value, string exp, bool isLogging = true)
        {
            var reading = new Dictionary<string, object>
            {
                { "sensor", new Dictionary<string, string> { { "model", "LR8450" }, { "serial", "313000003" }, { "ch", "CH1__U1" } } },
                { "value", value }, { "exp", exp }, { "unit", "V" }, { "si", string.Empty },
            };
            // The receipt carries the sample time, one reading, an empty end-status map and the
            // given isLogging flag.
            var receipt = new QmeasCompletedEventArgs(time, new List<Dictionary<string, object>> { reading }, new Dictionary<string, HTcpClient.EndStatus>(), false, isLogging);
            rt.MeasurementDataNotify(new Dictionary<string, object> { { "QmeasCompletedEventArgs", receipt } });
            return reading;
        }

        [Fact]
        public void SpecialReadingsAreStoredAsTheirTableValuesAndUnknownTextAsMissing()
        {
            string dir = Path.Combine(Path.GetTempPath(), "P013_" + Guid.NewGuid().ToString("N"));
            try
            {
                var rt = Prepare(dir, false);
                var now = DateTime.Now;
                // Number text is parsed: 1.500 with exponent 1.5E+00 is stored as 1.5.
                Assert.Equal(1.5, (double)Receive(rt, now, "1.500", "1.5E+00", false)["value2"]);
                // OVER is in the special table and is stored as its table value, 9.9999E+99.
                Assert.Equal(9.9999E+99, (double)Receive(rt, now.AddSeconds(1), "OVER", "OVER", false)["value2"]);
                // Text that is neither a number nor in the table is stored as the value given for
                // --, 9.9994E+99.
                Assert.Equal(9.9994E+99, (double)Receive(rt, now.AddSeconds(2), "+++.+", "+++.+", false)["value2"]);
                // A number whose exponent text does not parse is missing too.
                Assert.Equal(9.9994E+99, (double)Receive(rt, now.AddSeconds(3), "2.0", "x", false)["value2"]);
            }
            finally
            {
                // Cleanup runs even when an assertion fails, and also stops any Monitor feature
                // the run started.
                if (Directory.Exists(dir)) Directory.Delete(dir, true);
                CommFeatureManager.Load()?.Stop(CommFeatureType.Monitor);
            }
        }

        [Fact]
        public void ReceiptsFromTheDivisionTimeOnGoToANewRecordFolder()
        {
            string dir = Path.Combine(Path.GetTempPath(), "P013_" + Guid.NewGuid().ToString("N"));
            // A second folder outside dir, used as the root in which the division creates the next
            // record.
            string root = dir + "_root";
            Directory.CreateDirectory(root);
            // CommandArg is a shared instance, so its root is saved here and restored in finally.
            string oldRoot = CommandArg.GetInstance().GennectRootDir;
            CommandArg.GetInstance().GennectRootDir = root;
            try
            {
                // Keeps the first receipt a few seconds before the minute it is divided at.
                if (DateTime.Now.Second >= 55)
                    System.Threading.Thread.Sleep(6000);
                var rt = Prepare(dir, true);
                // The first receipt sets the division time: the start of the next minute.
                var first = DateTime.Now;
                Receive(rt, first, "1.0", "1.0E+00");
                // Reads the private division time, which must fall on a whole minute after the
                // first receipt and at most one minute later; a first receipt at 10:00:12 gives
                // 10:01:00.
                var boundary = (DateTime)rt.GetType().GetField("nextDate", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(rt);
                Assert.Equal(0, boundary.Second);
                Assert.True(boundary > first && boundary <= first.AddMinutes(1), boundary.ToString("o") + " " + first.ToString("o"));

                // Samples one interval apart from 2 s before the boundary to 2 s after it.
                var start = boundary.AddSeconds(-2);
                // Samples land at the boundary -2, -1, 0, +1 and +2 s, with values 10 to 14.
                for (int i = 0; i < 5; i++)
                    Receive(rt, start.AddSeconds(i), (10 + i).ToString(), (10 + i).ToString());

                // The record of the first span is written (its meta data with the samples up to the
                // boundary), and a new record folder under the root takes the rest.
                string meta = File.ReadAllText(Path.Combine(dir, "channels.cmf"));
                // The meta list of the first record, read from its channels.cmf in dir.
                var firstSpan = BRILAVEL.GENNECT.One.Common.Utilities.CommonUtility.ToObject<List<BRILAVEL.GENNECT.One.TimeSeries.Model.ChannelMeta>>(meta);
                Assert.Equal(first.Ticks, firstSpan[0]._Time._Start);
                // The stop is start + 1 s, which is the boundary minus 1 s and the last sample
                // before the division; the sample at the boundary already goes to the new record.
                Assert.Equal(start.AddSeconds(1).Ticks, firstSpan[0]._Time._Stop);
                // Exactly one new record folder is expected under the root.
                var next = Directory.GetDirectories(root);
                Assert.Single(next);
                Assert.True(Directory.Exists(Path.Combine(next[0], "channel_data")));
                // The first data file found in the new record must not be empty.
                Assert.NotEqual(0, new FileInfo(Directory.GetFiles(Path.Combine(next[0], "channel_data"), "*", SearchOption.AllDirectories).First()).Length);
            }
            finally
            {
                CommandArg.GetInstance().GennectRootDir = oldRoot;
                // The division hands the record to the (absent) AutoReporter through temp files.
                foreach (var handOver in Directory.GetFiles(Path.GetTempPath(), "*.tmp"))
                {
                    try
                    {
                        // Only temp files under 1,000,000 bytes whose text contains this test's
                        // folder name are deleted; files that cannot be read or deleted are
                        // skipped.
                        if (new FileInfo(handOver).Length < 1000000 && File.ReadAllText(handOver).Contains(Path.GetFileName(dir)))
                            File.Delete(handOver);
                    }
                    catch (IOException)
                    {
                    }
                    catch (UnauthorizedAccessException)
                    {
                    }
                }
                if (Directory.Exists(dir)) Directory.Delete(dir, true);
                if (Directory.Exists(root)) Directory.Delete(root, true);
                CommFeatureManager.Load()?.Stop(CommFeatureType.Monitor);
            }
        }
    }
}
