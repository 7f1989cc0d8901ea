/*
 * Runs a full monitoring session with logging on against a loopback LR8450 and checks that its
 * readings reach the record on disk. The test wires a real-time logging controller to a hidden
 * form. It builds the product list, logging configuration and product I/O manager that
 * CommandRunMonitor takes. It starts the run from the form's Shown event, so the run happens
 * inside the message loop. A WinForms timer polls for the channel data file and closes the form
 * once data appears or 20 s pass. The test then stops measurement and checks the channel meta file
 * and the data file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.XLogging;
using CSharpTests.P015;
using MonitoringLibrary;
using MonitoringLibrary.XController;
using Xunit;

namespace CSharpTests.P013
{
    public class MonitoringRunTests
    {
        /// <summary>
        /// As CommandSettingMonitor hands a run to CommandRunMonitor once the start dialog closes
        /// with logging on.
        /// </summary>
        [Fact]
        public void MonitoringRunWritesTheInstrumentsValuesIntoItsRecord()
        {
            // A unique data folder for this run, removed in finally.
            string dir = Path.Combine(Path.GetTempPath(), "P013_" + Guid.NewGuid().ToString("N"));
            using (var instrument = new LoopbackInstrumentProcess("LR8450", "313000003", "CH1__U1"))
            using (var view = new Form { ShowInTaskbar = false })
            {
                var main = new MainViewController();
                // The controller is linked both ways with the main controller and registered in
                // SSUSetting before the run starts.
                var rt = new RealTimeLoggingMainController(main);
                rt.Initiate(view, new RealTimeLoggingModel());
                main.RTMainController = rt;
                SSUSetting.RTLoggingMainController = rt;
                try
                {
                    const int interval = 1000;
                    // Points the connection at the loopback process's port on 127.0.0.1.
                    var connection = new ConnectionLan("127.0.0.1", instrument.Port.ToString(), Guid.NewGuid().ToString(), string.Empty, "LR8450", false);
                    // CH1__U1 is the channel the loopback instrument serves.
                    var channels = new Dictionary<string, string> { { "CH1__U1", "voltage" } };
                    var common = new Dictionary<string, object>
                    {
                        { "channels", channels }, { "intervalMs", interval }, { "intervalMonitorMs", interval },
                        { "duration", TimeSpan.Zero }, { "dataDir", dir }, { "devideCount", 86400L },
                    };
                    var products = new ProductList();
                    products.AddProduct("BRILAVEL", "LR8450", "313000003", "V1.20", connection, common);
                    var config = new ProductIoManager.LoggingConfiguration
                    {
                        IntervalMs = interval,
                        IntervalMonitorMs = interval,
                        TimeoutConnectMs = 2000,
                        TimeoutReceiveMs = 2000,
                        Duration = TimeSpan.Zero,
                        IsDivision = true,
                        SpanDivision = new ProductIoManager.LoggingConfiguration.Division(1, 0, 0),
                        LoggingDir = dir,
                        SpecialValueConvertTable = new Dictionary<string, string> { { "OVER", "9.9999E+99" }, { "--", "9.9994E+99" } },
                        ChannelToIdConvertTable = new Dictionary<string, Dictionary<string, string>> { { "LR8450#313000003", new Dictionary<string, string> { { "CH1__U1", "ch-uuid-1" } } } },
                        LoggingConfigExtSetting = new ProductIoManager.LoggingConfiguration.LoggingConfigExt(),
                        AutoGenerateCsvSetting = new AutoGenerateCsv(),
                        AutoGenerateReportSetting = new AutoGenerateReport(),
                        AutoGenerateReportWeeklySetting = new AutoGenerateReportWeekly(),
                        AutoGenerateReportMonthlySetting = new AutoGenerateReportMonthly(),
                        GraphItemCsvSetting = new AutoGenerateCsv(),
                    };
                    var productIoManager = new ProductIoManager(config, new List<ProductIoManager.ProductInfo>
                    {
                        new ProductIoManager.ProductInfo("BRILAVEL", "LR8450", "313000003", "V1.20", connection, channels, interval, interval, TimeSpan.Zero),
                    });
                    // These are the keys the run command reads from its parameter; isLogging is
                    // true so the run writes a record, and systemManager is left null.
                    var parameter = new Dictionary<string, object>
                    {
                        { "result", true }, { "productList", products },
                        { "loggingConfiguration", new Dictionary<string, object> { { "intervalMs", interval }, { "intervalMonitorMs", interval }, { "duration", TimeSpan.Zero }, { "devideCount", 86400L }, { "dataDir", dir }, { "timeoutConnect", 2000 }, { "timeoutReceive", 2000 } } },
                        { "productIoManager", productIoManager }, { "isLogging", true },
                        { "calcChannels", new List<BRILAVEL.GENNECT.One.Common.Model.ChannelCalcInfo>() }, { "systemManager", null },
                    };
                    // Starting the run on Shown puts it inside Application.Run, after the form has
                    // a handle and a running message loop.
                    view.Shown += (s, e) => main.Execute(main.CommandRunMonitor, parameter);

                    // The receipts reach the files through the view's message loop.
                    string data = Path.Combine(dir, "channel_data", "ch-uuid-1", "channel_data.crf");
                    // A deadline for the polling below, so the test waits no longer than 20 s even
                    // if nothing is written.
                    var until = DateTime.Now.AddSeconds(20);
                    var timer = new System.Windows.Forms.Timer { Interval = 200 };
                    timer.Tick += (s, e) =>
                    {
                        // Checks every 200 ms; closing the form ends Application.Run on this
                        // thread.
                        if (DateTime.Now > until || (File.Exists(data) && new FileInfo(data).Length > 0))
                        {
                            timer.Stop();
                            view.Close();
                        }
                    };
                    timer.Start();
                    Application.Run(view);
                    // Stops measurement once the loop has returned, before the files are checked.
                    rt.QMeasStop(false);

                    Assert.True(File.Exists(Path.Combine(dir, "channels.cmf")));
                    // The meta file must name the channel by its id name.
                    Assert.Contains("\"id_name\":\"CH1__U1\"", File.ReadAllText(Path.Combine(dir, "channels.cmf")));
                    Assert.True(File.Exists(data) && new FileInfo(data).Length > 0, "no channel data written");
                }
                finally
                {
                    if (Directory.Exists(dir)) Directory.Delete(dir, true);
                    // Stops the Monitor feature if the feature manager loads, leaving no monitor
                    // running after the test.
                    CommFeatureManager.Load()?.Stop(CommFeatureType.Monitor);
                }
            }
        }
    }
}
