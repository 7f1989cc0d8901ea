using MonitoringLibrary.Properties;
using MonitoringLibrary.XController;
using MonitoringLibrary.XViews;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.Communication;
using MonitoringLibrary.XAccess;
using PluginContract.Helper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace MonitoringLibrary
{
    /// <summary>
    /// Check LAN connection all
    /// </summary>
    class CommandCheckLanConnectionAll : CommandCommon, ICommand
    {
        /// <summary>
        /// Gets or sets instrument uuid. Key is uuid, Value is state string that displays in dialog.
        /// If error is thrown, the value may be updated.
        /// </summary>
        public Dictionary<string, string> MapUuidInstrument { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="CommandCheckLanConnectionAll" /> class.
        /// </summary>
        /// <param name="viewController">
        /// The view controller.
        /// </param>
        public CommandCheckLanConnectionAll(MainViewController viewController)
            : base(viewController)
        {
            MapUuidInstrument = new Dictionary<string, string>();
        }

        /// <summary>
        /// Executes the specified parameter.
        /// </summary>
        /// <param name="parameter">
        /// The parameter.
        /// </param>
        /// <param name="completion">
        /// The completion.
        /// </param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // A missing key throws KeyNotFoundException, and a controller of the wrong type
            // becomes null and fails at RepositoryView below.
            var mapEditorController = parameter["parentController"] as MapEditorBaseController;
            MapUuidInstrument = parameter["mapUuidInstrument"] as Dictionary<string, string>;
            var uuids = MapUuidInstrument == null ? new List<string>() : new List<string>(MapUuidInstrument.Keys);
            FunctionalityType type = (FunctionalityType)parameter["functionType"];
            // Copies the LAN state from the editor's repository view into the model repository
            // before the check starts, so the check uses the edited set of instruments.
            RepositoryInterface temp = mapEditorController.RepositoryView;
            RepositoryInterface repo = ViewController.Model.RepositoryInterface;
            repo.Synchronize(EInstInterface.EInstInterface_LAN, temp);
            // Recomputed after synchronizing and read without a null check, so a null map throws
            // here even though the line above allows for it.
            uuids = new List<string>(MapUuidInstrument.Keys);
            repo.LanUpdator.ExecuteStartCheckConnectionAnimation(uuids);

            var commFeatures = CommFeatureManager.Load();
            // Load may return null; the feature list is then left unchanged and the connection
            // check still runs.
            commFeatures?.Update(CommFeatureType.CommFeatureType_LAN, repo.LanRepository.Where(l => uuids.Contains(l.Uuid)).Select(l => new ModelSerialInfo(l.Instrument, l.Serial)).ToList());

            // The second argument is true only for Replace; completion is passed on and called by
            // the updater, not by this method.
            repo.LanUpdator.ExecuteTcpConnection(uuids, type == FunctionalityType.Replace ? true : false, completion);
        }
    }

    /// <summary>
    /// Check LAN connection finalize
    /// </summary>
    class CommandCheckLanConnectionFinalize : CommandCommon, ICommand
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CommandCheckLanConnectionFinalize" /> class.
        /// </summary>
        /// <param name="viewController">
        /// The view controller.
        /// </param>
        public CommandCheckLanConnectionFinalize(MainViewController viewController)
            : base(viewController)
        {
        }

        /// <summary>
        /// Executes the specified parameter.
        /// </summary>
        /// <param name="parameter">
        /// The parameter.
        /// </param>
        /// <param name="completion">
        /// The completion.
        /// </param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            var mapEditorController = parameter["parentController"] as MapEditorFunctionController;
            var uuids = parameter["mapUuidInstrument"] as Dictionary<string, string>;
            FunctionalityType type = (FunctionalityType)parameter["functionType"];
            List<string> enableLists = new List<string>();
            List<string> disableLists = new List<string>();

            // Nothing happens if either parameter is missing or of the wrong type, including no
            // dialog and no channel selection.
            if (mapEditorController == null || uuids == null)
            {
                return;
            }

            var temp = mapEditorController.RepositoryView;
            RepositoryInterface repo = ViewController.Model.RepositoryInterface;
            // Synchronizes again so that ReadyState values reflect the edited view before
            // instruments are sorted into ready and not ready.
            repo.Synchronize(EInstInterface.EInstInterface_LAN, temp);

            foreach (var item in repo.LanRepository)
            {
                if (uuids.ContainsKey(item.Uuid))
                {
                    if (item.ReadyState == ELanReadyState.ELanReadyState_Ready)
                    {
                        // The lists hold the display strings stored for each uuid, not the uuids
                        // themselves.
                        enableLists.Add(uuids[item.Uuid]);
                    }
                    else
                    {
                        disableLists.Add(uuids[item.Uuid]);
                    }
                }
            }

            if (disableLists.Count > 0)
            {
                StringBuilder sb = new StringBuilder();
                foreach (var uuid in disableLists)
                {
                    sb.AppendLine(uuid);
                }

                MessageDetailFrm messageDetailFrm = new MessageDetailFrm(Resources.Txt_Warn_Instruments_NotConnected, sb.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
                var dlgResult = messageDetailFrm.ShowDialog(mapEditorController.View);
                // Only Cancel aborts here; No continues just like Yes, and resetting the result to
                // None keeps the editor window open.
                if (dlgResult == DialogResult.Cancel)
                {
                    if (mapEditorController.IsViewExsist())
                    {
                        mapEditorController.SetViewDialogResult(DialogResult.None);
                    }

                    return;
                }
            }

            // More than 30 ready instruments asks for confirmation; exactly 30 passes without a
            // prompt.
            if (enableLists.Count > 30)
            {
                if (MessageHelper.ShowMsgWarningEx_OkCancel(Resources.Msg_Warn_DeviceSelection_TooManyInstruments, mapEditorController.View) == DialogResult.Cancel)
                {
                    if (mapEditorController.IsViewExsist())
                    {
                        mapEditorController.SetViewDialogResult(DialogResult.None);
                    }

                    return;
                }
            }

            // Channel selection starts only while the editor view still exists, because the
            // dialogs above may have outlasted it.
            if (mapEditorController.IsViewExsist())
            {
                ViewController.Execute(ViewController.CommandStartChannelSelection, new Dictionary<string, object>() { { "mapEditorController", mapEditorController } }, null);
            }
        }
    }
}
