/*
 * Runs an ARP scan of LAN instruments for a map editor. Before the scan, the editor must permit
 * it. Manual LAN instruments are loaded, checked instruments are loaded for Monitoring and Detail
 * only, and the LAN option data is synchronized with the editor's repository view. The completed
 * flag together with the finally block make the completion fire with null when the method leaves
 * before hand-off, whether the editor is busy or missing or an exception was thrown before the
 * flag is set.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;
using System;
using System.Collections.Generic;
using System.Linq;

namespace MonitoringLibrary
{
    /// <summary>
    /// Command Start Lan Scan
    /// </summary>
    class CommandStartLanScan : CommandCommon, ICommand
    {
        #region Constructor

        public CommandStartLanScan(MainViewController viewController) : base(viewController)
        {

        }

        #endregion
        #region Implementation of ICommand
        /// <summary>
        /// Execute ArpScan
        /// </summary>
        /// <param name="parameter">parameter include mapEditor.</param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // Stays false until the scan is about to be handed off. While it is false, finally
            // reports null to the completion.
            var completed = false;
            var editor = parameter["mapEditorController"] as MapEditorBaseController;
            // This cast sits outside the try, so a missing or mistyped functionType throws to the
            // caller without invoking completion.
            var functionType = (FunctionalityType)parameter["functionType"];
            try
            {
                // A null editor makes the expression null, which isn't true, so it returns just
                // like a refused scan, and finally then calls completion(null).
                if (editor?.IsLanScanPermitted() != true)
                {
                    // Busy
                    return;
                }
                // Get repository from MapEditorController
                var repositoryView = editor.RepositoryView;
                var repository = ViewController.Model.RepositoryInterface;
                repository?.LoadManualLanInstruments();
                if (functionType == FunctionalityType.Monitoring ||
                    functionType == FunctionalityType.Detail)
                {
                    // Checked instruments are loaded only for Monitoring and the map editor (Detail), not for
                    // Alert.
                    repository?.LoadCheckedInstruments();
                }
                repository?.Synchronize(EInstInterface.LanOption, repositoryView);
                // The flag is set right before the scan call, so from here on the completion is
                // left to the updater.
                completed = true;

                var toAll = (functionType.Equals(FunctionalityType.Alert)) ? true : false;
                // toAll is true only in Alert mode.
                repository?.LanUpdator?.ExecuteArpScan(toAll, completion);
            }
            catch
            {
            }
            finally
            {
                if (!completed)
                {
                    // A null result tells the caller that no scan was started.
                    completion?.Invoke(null);
                }
            }
        }
        #endregion
    }
}
