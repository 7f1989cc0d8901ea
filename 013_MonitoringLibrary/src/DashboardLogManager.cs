using System.IO;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Setting;

namespace MonitoringLibrary
{
    /// <summary>
    /// The dashboard's usage log (operation counts), kept like the logging's one in a JSON file of
    /// the settings folder.
    /// </summary>
    public class DashboardLogManager : LoggingLogManager
    {
        public const string DashboardLogFileName = "JsonDashboardLog.json";

        public DashboardLogManager(string appVersion) : base(appVersion)
        {
            this.FullPath = Path.Combine(GennectOneCommonAppSettingBase.GetSettingDir(), DashboardLogFileName);
        }
    }
}
