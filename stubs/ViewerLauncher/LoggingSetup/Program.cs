// Stand-in for the host's side of a logging start (what the dashboard does before it starts the
// viewer with Mode::Logging): a monitoring run of 013 (CommandRunMonitor) on one LAN instrument
// creates the record folder with its channels.cmf, and the logging setting (ProductIoManager) is
// handed over under a tmp key with CommonUtility.SaveToTmp. The firmware version is the one the
// instrument's "*IDN?" reply gives (013's LanUpdator.QueryIdn).
//
// Usage: LoggingSetup.exe PORT RECORD_DIR KEY [MODEL SERIAL CHANNELS]
//   PORT: the instrument's port on 127.0.0.1 (stubs/LoopbackInstrument prints it).
//   CHANNELS: comma-separated channel ids, e.g. CH1__U1,CH1__U2 (the default).
// Prints "CMF True|False" and "SAVED True|False".
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.XLogging;
using BRILAVEL.GENNECT.One.Common.Utilities;
using MonitoringLibrary;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;

namespace LoggingSetup
{
    public static class Program
    {
        [STAThread]
        public static int Main(string[] a)
        {
            string port = a[0], dir = a[1], key = a[2];
            string model = a.Length > 3 ? a[3] : "LR8450";
            string serial = a.Length > 4 ? a[4] : "313000003";
            string[] ids = (a.Length > 5 ? a[5] : "CH1__U1,CH1__U2").Split(',');
            Directory.CreateDirectory(dir);
            var view = new Form { ShowInTaskbar = false };
            var main = new MainViewController();
            var rt = new RealTimeLoggingMainController(main);
            rt.Initiate(view, new RealTimeLoggingModel());
            main.RTMainController = rt;
            SSUSetting.RTLoggingMainController = rt;
            const int interval = 1000;
            string[] idn = LanUpdator.QueryIdn("127.0.0.1", int.Parse(port));
            string version = idn != null && idn.Length > 3 ? idn[3] : "V1.20";
            var connection = new ConnectionLan("127.0.0.1", port, Guid.NewGuid().ToString(), string.Empty, model, false);
            var channels = new Dictionary<string, string>();
            var ids2uuid = new Dictionary<string, string>();
            foreach (string id in ids)
            {
                channels[id] = id;
                ids2uuid[id] = Guid.NewGuid().ToString();
            }
            var common = new Dictionary<string, object>
            {
                { "channels", channels }, { "intervalMs", interval }, { "intervalMonitorMs", interval },
                { "duration", TimeSpan.Zero }, { "dataDir", dir }, { "devideCount", 86400L },
            };
            var products = new ProductList();
            products.AddProduct("BRILAVEL", model, serial, version, connection, common);
            var config = new ProductIoManager.LoggingConfiguration
            {
                IntervalMs = interval, IntervalMonitorMs = interval, TimeoutConnectMs = 2000, TimeoutReceiveMs = 2000,
                Duration = TimeSpan.Zero, IsDivision = true,
                SpanDivision = new ProductIoManager.LoggingConfiguration.Division(1, 0, 0),
                LoggingDir = dir,
                SpecialValueConvertTable = new Dictionary<string, string> { { "OVER", "9.9999E+99" }, { "--", "9.9994E+99" } },
                ChannelToIdConvertTable = new Dictionary<string, Dictionary<string, string>> { { model + "#" + serial, ids2uuid } },
                LoggingConfigExtSetting = new ProductIoManager.LoggingConfiguration.LoggingConfigExt(),
                AutoGenerateCsvSetting = new AutoGenerateCsv(),
                AutoGenerateReportSetting = new AutoGenerateReport(),
                AutoGenerateReportWeeklySetting = new AutoGenerateReportWeekly(),
                AutoGenerateReportMonthlySetting = new AutoGenerateReportMonthly(),
                GraphItemCsvSetting = new AutoGenerateCsv(),
            };
            var pim = new ProductIoManager(config, new List<ProductIoManager.ProductInfo>
            {
                new ProductIoManager.ProductInfo("BRILAVEL", model, serial, version, connection, channels, interval, interval, TimeSpan.Zero),
            });
            var parameter = new Dictionary<string, object>
            {
                { "result", true }, { "productList", products },
                { "loggingConfiguration", new Dictionary<string, object> { { "intervalMs", interval }, { "intervalMonitorMs", interval }, { "duration", TimeSpan.Zero }, { "devideCount", 86400L }, { "dataDir", dir }, { "timeoutConnect", 2000 }, { "timeoutReceive", 2000 } } },
                { "productIoManager", pim }, { "isLogging", true },
                { "calcChannels", new List<BRILAVEL.GENNECT.One.Common.Model.ChannelCalcInfo>() }, { "systemManager", null },
            };
            view.Shown += (s, e) => main.Execute(main.CommandRunMonitor, parameter);
            string cmf = Path.Combine(dir, "channels.cmf");
            var until = DateTime.Now.AddSeconds(20);
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) => { if (DateTime.Now > until || File.Exists(cmf)) { timer.Stop(); view.Close(); } };
            timer.Start();
            Application.Run(view);
            rt.QMeasStop(false);
            CommFeatureManager.Load()?.Stop(CommFeatureType.Monitor);
            Console.WriteLine("CMF " + File.Exists(cmf));
            Console.WriteLine("SAVED " + CommonUtility.SaveToTmp(key, pim));
            return 0;
        }
    }
}
