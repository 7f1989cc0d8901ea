/*
 * Saves the stored dashboard operation values through a shared log manager. It creates the
 * manager, with the given app version or an empty one, and the value dictionary on first use. Any
 * exception is swallowed, so the command reports nothing back.
 */
using System;
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Import;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.Communication.XLogging;
using Newtonsoft.Json;

namespace MonitoringLibrary
{
    class CommandSaveLog : CommandCommon, ICommand
    {
        public CommandSaveLog(XController.MainViewController viewController) : base(viewController)
        {
        }
        /// <summary>
        /// Save Log Command
        /// </summary>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            try
            {
                string appVer = string.Empty;
                if (parameter != null && parameter.ContainsKey("appVersion"))
                {
                    // A missing or non-string appVersion becomes empty. The value is used only
                    // when the manager is created here; an existing manager is not given it.
                    appVer = parameter["appVersion"] as string ?? string.Empty;
                }
                if (AppGlobalVariable.DashboardLogManager == null)
                {
                    AppGlobalVariable.DashboardLogManager = new DashboardLogManager(appVer);
                }
                if (AppGlobalVariable.DashbaordLogOperation == null)
                {
                    // A freshly created dictionary is empty, so the first save may write no
                    // operations.
                    AppGlobalVariable.DashbaordLogOperation = new Dictionary<string, long>();
                }
                AppGlobalVariable.DashboardLogManager.SaveOperation(AppGlobalVariable.DashbaordLogOperation);
            }
            catch
            { 
            }
        }
    }
}
