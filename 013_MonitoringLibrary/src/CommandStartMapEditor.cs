/*
 * Opens the map editor form in Detail mode as a modal dialog owned by the main view, with the
 * system manager's closing, closed and disposed handlers attached. The LAN communication feature
 * is started with an empty instrument list before the dialog opens and stopped after it returns.
 * The form is then disposed.
 */
using BRILAVEL.GENNECT.Communication;
using Brilavel.SmartSite.MainObject;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Gui.Winforms;
using MonitoringLibrary.XController;
using MonitoringLibrary.XViews;
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace MonitoringLibrary
{
    /// <summary>
    /// Command Start Map Editor
    /// </summary>
    class CommandStartMapEditor : CommandCommon, ICommand
    {
        #region Constructor

        public CommandStartMapEditor(MainViewController viewController) : base(viewController)
        {

        }

        #endregion
        #region Implementation of ICommand

        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // The "systemManager" entry has to be a ClassSystemManager, because its handlers are
            // attached below.
            var systemManager = parameter["systemManager"] as ClassSystemManager;

            var mapEditorForm = new MapEditorFunctionFrm(systemManager, ViewController, FunctionalityType.Detail, true);
            mapEditorForm.FormClosing += systemManager.MapEdit_Closing;
            mapEditorForm.FormClosed += systemManager.MapEdit_Closed;
            mapEditorForm.Disposed += systemManager.MapEdit_Disposed;
            // It starts with an empty list, and other commands later send instrument lists through
            // Update.
            CommFeatureManager.Load()?.Start(CommFeatureType.Lan, new List<ModelSerialInfo>());
            mapEditorForm.StartPosition = FormStartPosition.CenterParent;
            // ShowDialog blocks until the editor closes, so the Stop call and the cleanup below
            // run only after that.
            mapEditorForm.ShowDialog(ViewController.View);
            CommFeatureManager.Load()?.Stop(CommFeatureType.Lan);
            // Closing and closed are detached here, but Disposed stays attached, so
            // MapEdit_Disposed runs during Dispose below.
            mapEditorForm.FormClosing -= systemManager.MapEdit_Closing;
            mapEditorForm.FormClosed -= systemManager.MapEdit_Closed;
            mapEditorForm.Dispose();
        }
        #endregion
    }
}
