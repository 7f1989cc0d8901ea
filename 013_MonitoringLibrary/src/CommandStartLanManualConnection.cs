/*
 * Follows the same steps as the LAN connection check. It reads the uuids, the parent controller
 * and the functionality type, then synchronizes the repository's LAN option data with the editor's
 * repository view. After starting the check animation, it reports the selected instruments' model
 * and serial to the communication feature manager. Finally it asks the LAN updater to open TCP
 * connections, and the caller's completion is passed through.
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
    /// Command Start Lan Manual Connection
    /// </summary>
    class CommandStartLanManualConnection : CommandCommon, ICommand
    {
        #region Constructor

        public CommandStartLanManualConnection(MainViewController viewController) : base(viewController)
        {

        }

        #endregion

        #region Implementation of ICommand

        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // Get parameter
            var uuids = parameter["uuids"] as List<string>;
            var parentController = parameter["parentController"] as MapEditorBaseController;
            // The cast throws if the entry is missing or isn't a FunctionalityType.
            var functionType = (FunctionalityType)parameter["functionType"];

            // Prepare
            var repositoryView = parentController.RepositoryView;
            var repository = ViewController.Model.RepositoryInterface;
            // Synchronization comes first, so the animation, the feature update and the connection
            // all act on repository data that matches the editor's view.
            repository.Synchronize(EInstInterface.LanOption, repositoryView);
            repository.LanUpdator.ExecuteStartCheckConnectionAnimation(uuids);

            if (uuids == null)
            {
                // The null case is replaced here so the LINQ filter and the connection call always
                // get a list. An empty list yields an empty feature update.
                uuids = new List<string>();
            }
            // The whole update is skipped when Load returns null. Only LAN entries whose Uuid is
            // in uuids are sent.
            CommFeatureManager.Load()?.Update(CommFeatureType.Lan, repository.LanRepository.Where(l => uuids.Contains(l.Uuid)).Select(l => new ModelSerialInfo(l.Instrument, l.Serial)).ToList());

            // Execute
            var toAll = (functionType.Equals(FunctionalityType.Alert)) ? true : false;
            // Alert mode sets toAll to true, and every other mode sets it to false.
            repository.LanUpdator.ExecuteTcpConnection(uuids, toAll, completion);
        }

        #endregion
    }
}
