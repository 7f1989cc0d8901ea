/*
 * Stops the LAN communication feature. The parameter and the completion are ignored, so the caller
 * never receives a callback.
 */
using BRILAVEL.GENNECT.Communication;
using MonitoringLibrary.XController;
using System;
using System.Collections.Generic;


namespace MonitoringLibrary
{
    /// <summary>
    /// Command Stop Monitor
    /// </summary>
    class CommandStopMonitor : CommandCommon, ICommand
    {
        #region Constructor

        public CommandStopMonitor(MainViewController viewController) : base(viewController)
        {

        }

        #endregion
        #region Implementation of ICommand

        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // If Load returns null, nothing happens.
            CommFeatureManager.Load()?.Stop(CommFeatureType.Lan);
        }
        #endregion
    }
}
