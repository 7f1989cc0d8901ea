using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XController;
using System;
using System.Collections.Generic;
using System.Linq;

namespace MonitoringLibrary
{
    /// <summary>
    /// Command Delete Manual Lan: removes the hand-made LAN entries named by "uuids" from the map
    /// editor's list ("parentController") and from the dashboard's instruments.
    /// </summary>
    class CommandDeleteManualLan : CommandCommon, ICommand
    {
        public CommandDeleteManualLan(MainViewController viewController) : base(viewController)
        {
        }

        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            var uuids = parameter["uuids"] as List<string> ?? new List<string>();
            var editor = parameter["parentController"] as MapEditorBaseController;

            editor?.RepositoryView.LanRepository.RemoveAll(l => l.IsManualTcp && uuids.Contains(l.Uuid));
            ViewController.Model.RepositoryInterface.LanRepository.RemoveAll(l => l.IsManualTcp && uuids.Contains(l.Uuid));
            // The editor's list is shown anew from the instruments.
            ViewController.Model.RepositoryInterface.LanUpdator.NotifyLanRepositoryUpdated();
            completion?.Invoke(null);
        }
    }
}
