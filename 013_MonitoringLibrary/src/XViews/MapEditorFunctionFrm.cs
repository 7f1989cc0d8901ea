using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Brilavel.SmartSite.MainObject;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XController;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// The LAN map editor: the interface list on the left and, for LAN, the scan panel, the
    /// instrument list and the close/replace panel. Closing runs CommandExitMapEditor with the
    /// closing mode the bottom panel set (1 saves).
    /// </summary>
    public class MapEditorFunctionFrm : Form
    {
        private readonly MainViewController mController;
        private readonly UcInterfaceList mUcInterfaceList;
        private readonly UcLanTopPanel mUcLanTopPanel;
        private readonly UcLanList mUcLanList;
        private readonly UcLanBottomPanel mUcLanBottomPanel;
        private ProgressIndicatorFrm mProgressIndicator;

        public MapEditorFunctionFrm(ClassSystemManager systemManager, MainViewController controller, FunctionalityType functionType, bool isInitialScan)
        {
            mController = controller;
            SystemManager = systemManager;
            IsInitialScan = isInitialScan;
            FunctionType = functionType;

            Text = MonitoringLibrary.Properties.Resources.Txt_DeviceSelection_SelectInstrument;
            ClientSize = new Size(980, 560);
            MinimumSize = new Size(800, 480);

            MapEditorController = new MapEditorFunctionController(controller, functionType, this);
            mUcInterfaceList = new UcInterfaceList(MapEditorController) { Dock = DockStyle.Left };
            mUcLanTopPanel = new UcLanTopPanel(controller, MapEditorController, functionType) { Dock = DockStyle.Top };
            mUcLanList = new UcLanList(controller, MapEditorController, functionType) { Dock = DockStyle.Fill };
            mUcLanBottomPanel = new UcLanBottomPanel(controller, MapEditorController, functionType) { Dock = DockStyle.Bottom };

            // The last control added is docked first: the interface list takes the full height.
            Controls.Add(mUcLanList);
            Controls.Add(mUcLanTopPanel);
            Controls.Add(mUcLanBottomPanel);
            Controls.Add(mUcInterfaceList);

            MapEditorController.UpdateLanRepositoryView();
            // The instruments as the editor opens, before its scan: a replacement compares with them.
            mUcLanBottomPanel.SetOldLanRepository();
            Load += (s, e) => mUcInterfaceList.SelectFirst();
            Shown += MapEditorFunctionFrm_Shown;
            FormClosing += MapEditorFunctionFrm_FormClosing;
        }

        public MapEditorFunctionController MapEditorController { get; }

        public ClassSystemManager SystemManager { get; }

        public FunctionalityType FunctionType { get; }

        /// <summary>
        /// True when the editor looks for LAN instruments as it opens.
        /// </summary>
        public bool IsInitialScan { get; private set; }

        /// <summary>
        /// How the editor closes: 1 saves, anything else discards.
        /// </summary>
        public int ClosingMode { get; set; }

        public UcInterfaceList GetUcInterfaceList()
        {
            return mUcInterfaceList;
        }

        public UcLanList GetUcLanList()
        {
            return mUcLanList;
        }

        public void SwitchVisiblePanel(EInstInterface type)
        {
            bool lan = (type == EInstInterface.LAN);
            mUcLanTopPanel.Visible = lan;
            mUcLanList.Visible = lan;
            mUcLanBottomPanel.Visible = lan;
        }

        public void ShowProgressIndicator(string message)
        {
            CloseProgressIndicator();
            mProgressIndicator = new ProgressIndicatorFrm(message);
            mProgressIndicator.Show(this);
        }

        public void CloseProgressIndicator()
        {
            mProgressIndicator?.Close();
            mProgressIndicator = null;
        }

        public void UpdateControlEnability(bool isEnabled)
        {
            mUcInterfaceList.Enabled = isEnabled;
            mUcLanTopPanel.Enabled = isEnabled;
            mUcLanList.Enabled = isEnabled;
            mUcLanBottomPanel.Enabled = isEnabled;
        }

        public bool IsUpdateButtonEnabled(EInstInterface type)
        {
            return type == EInstInterface.LAN && mUcLanTopPanel.Enabled && mProgressIndicator == null;
        }

        private void MapEditorFunctionFrm_Shown(object sender, EventArgs e)
        {
            if (!IsInitialScan)
            {
                return;
            }
            IsInitialScan = false;
            ShowProgressIndicator(MonitoringLibrary.Properties.Resources.Msg_Info_Searching_Instruments);
            UpdateControlEnability(false);
            mController.Execute(mController.CommandStartLanScan, new Dictionary<string, object>
                {
                    { "mapEditorController", MapEditorController }, { "functionType", FunctionType },
                },
                o => BeginInvoke(new MethodInvoker(() =>
                {
                    CloseProgressIndicator();
                    UpdateControlEnability(true);
                })));
        }

        private void MapEditorFunctionFrm_FormClosing(object sender, FormClosingEventArgs e)
        {
            mController.Execute(mController.CommandExitMapEditor, new Dictionary<string, object>
                {
                    { "e", e }, { "mapEditorController", MapEditorController }, { "closingMode", ClosingMode },
                });
        }
    }
}
