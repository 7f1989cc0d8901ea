/*
 * Starts an ARP port scan of LAN instruments. The repository's LAN option data is first
 * synchronized with the parent controller's repository view, and then the scan is handed to the
 * LAN updater.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;
using System;
using System.Collections.Generic;

namespace MonitoringLibrary
{
    /// <summary>
    /// Command Start Lan Scan Port
    /// </summary>
    class CommandStartLanScanPort : CommandCommon, ICommand
    {
        #region Constructor

        public CommandStartLanScanPort(MainViewController viewController) : base(viewController)
        {

        }

        #endregion
        #region Implementation of ICommand

        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            var parentController = parameter["parentController"] as MapEditorBaseController;
            // The unboxing cast throws if the entry is missing or isn't a FunctionalityType.
            var functionType = (FunctionalityType)parameter["functionType"];

            var repositoryView = parentController.RepositoryView;
            var repository = ViewController.Model.RepositoryInterface;
            repository.Synchronize(EInstInterface.LanOption, repositoryView);

            var toAll = (functionType.Equals(FunctionalityType.Alert)) ? true : false;
            // toAll is true only for Alert. Completion is only passed on and is never invoked in
            // this method.
            repository.LanUpdator.ExecuteArpPortSan(toAll, completion);
        }
        #endregion
    }
}
