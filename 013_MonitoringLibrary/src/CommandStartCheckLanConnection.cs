/*
 * Runs a TCP connection check for a chosen set of LAN instruments. Execute reads the uuids, the
 * parent map editor controller and the functionality type from the parameter dictionary. It then
 * synchronizes the LAN option data of the repository held by the view controller's model with the
 * editor's repository view and starts the check animation. Next it reports the matching
 * instruments' model and serial to the communication feature manager. Last, it hands the uuids and
 * the completion callback to the LAN updater.
 */
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace MonitoringLibrary
{
    /// <summary>
    /// Command Start Check Lan Connection
    /// </summary>
    class CommandStartCheckLanConnection : CommandCommon, ICommand
    {
        public CommandStartCheckLanConnection(MainViewController viewController) : base(viewController)
        {
        }

        #region Implementation of ICommand

        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // Get parameter
            var uuids = parameter["uuids"] as List<string>;
            var parentController = parameter["parentController"] as MapEditorBaseController;
            // This unboxing cast needs the entry to be a FunctionalityType, so a missing key or a
            // value of another type throws here.
            var functionType = (FunctionalityType)parameter["functionType"];

            // Prepare
            var repositoryView = parentController.RepositoryView;
            var repository = ViewController.Model.RepositoryInterface;
            // The repository is brought in line with the editor's view before the animation and
            // connection steps below work on it.
            repository.Synchronize(EInstInterface.LanOption, repositoryView);
            repository.LanUpdator.ExecuteStartCheckConnectionAnimation(uuids);

            if (uuids == null)
            {
                // A null list becomes an empty one, so the filter below matches nothing and the
                // feature manager receives an empty list.
                uuids = new List<string>();
            }
            // If Load returns null, the update is skipped. For example, with uuids {a, b} and LAN
            // entries a and c, one ModelSerialInfo is built, for a.
            CommFeatureManager.Load()?.Update(CommFeatureType.Lan, repository.LanRepository.Where(l => uuids.Contains(l.Uuid)).Select(l => new ModelSerialInfo(l.Instrument, l.Serial)).ToList());

            // Execute
            var toAll = (functionType.Equals(FunctionalityType.Alert)) ? true : false;
            // toAll is true only for Alert. The completion is passed on and never invoked in this
            // method.
            repository.LanUpdator.ExecuteTcpConnection(uuids, toAll, completion);
        }
        #endregion
    }
}
