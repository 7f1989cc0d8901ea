using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.CloudApi;
using GENNECTXHelper;
using MonitoringLibrary.XView;

namespace MonitoringLibrary.XController
{
    /// <summary>
    /// The dashboard's controller: the host program's main window (View), the instruments it knows
    /// (Model), the real-time logging controller and the commands the host runs through Execute.
    /// </summary>
    public class MainViewController : IController
    {
        /// <summary>
        /// The function that asks whether another communication is running.
        /// </summary>
        public enum CommSubFeatureType
        {
            Monitor,
            FEATURE_200_MAPEDIT,
        }

        public MainViewController()
        {
            CommandSettingMonitor = new CommandSettingMonitor(this);
            CommandSettingDemo = new CommandSettingDemo(this);
            CommandRunMonitor = new CommandRunMonitor(this);
            CommandRunDemo = new CommandRunDemo(this);
            CommandStopMonitor = new CommandStopMonitor(this);
            CommandSaveLog = new CommandSaveLog(this);
            CommandStartMapEditor = new CommandStartMapEditor(this);
            CommandExitMapEditor = new CommandExitMapEditor(this);
            CommandMapReplacement = new CommandMapReplacement(this);
            CommandStartLanScan = new CommandStartLanScan(this);
            CommandStartLanScanPort = new CommandStartLanScanPort(this);
            CommandStartCheckLanConnection = new CommandStartCheckLanConnection(this);
            CommandStartLanManualConnection = new CommandStartLanManualConnection(this);
            CommandCheckLanConnectionAll = new CommandCheckLanConnectionAll(this);
            CommandCheckLanConnectionFinalize = new CommandCheckLanConnectionFinalize(this);
            CommandDeleteManualLan = new CommandDeleteManualLan(this);
            CommandStartChannelSelection = new CommandStartChannelSelection(this);
            CommandRunAutoReporter = new CommandRunAutoReporter(this);
        }

        public Form View { get; private set; }

        public DataViewerModel Model { get; private set; }

        public RealTimeLoggingMainController RTMainController { get; set; }

        public ICommand CommandSettingMonitor { get; }
        public ICommand CommandSettingDemo { get; }
        public ICommand CommandRunMonitor { get; }
        public ICommand CommandRunDemo { get; }
        public ICommand CommandStopMonitor { get; }
        public ICommand CommandSaveLog { get; }
        public ICommand CommandStartMapEditor { get; }
        public ICommand CommandExitMapEditor { get; }
        public ICommand CommandMapReplacement { get; }
        public ICommand CommandStartLanScan { get; }
        public ICommand CommandStartLanScanPort { get; }
        public ICommand CommandStartCheckLanConnection { get; }
        public ICommand CommandStartLanManualConnection { get; }
        public ICommand CommandCheckLanConnectionAll { get; }
        public ICommand CommandCheckLanConnectionFinalize { get; }
        public ICommand CommandDeleteManualLan { get; }
        public ICommand CommandStartChannelSelection { get; }
        internal CommandRunAutoReporter CommandRunAutoReporter { get; }

        public void Initiate(IView view, IModel model)
        {
            if (!(model is DataViewerModel))
                throw new InvalidCastException("Only DataViewerModel is required as IModel initiation.");

            this.View = view as Form;
            this.Model = (DataViewerModel)model;
        }

        public void Execute(ICommand command, Dictionary<string, object> parameter, Action<object> completion = null)
        {
            command.Execute(parameter, completion);
        }

        /// <summary>
        /// True when another program's communication is recorded as running (CommFeatureManager:
        /// the Standard feature, which the time-series viewer records; Lan, Monitor and Logger are
        /// the dashboard's own); also true when the record cannot be read.
        /// </summary>
        public bool IsExternalCommunicationRunning(CommSubFeatureType type)
        {
            var manager = CommFeatureManager.Load();
            if (manager == null)
            {
                return true;
            }
            return manager.Features.ContainsKey(CommFeatureType.Standard);
        }

        /// <summary>
        /// True while the cloud's remote measurement mode is on for the signed-in user.
        /// </summary>
        public bool IsRemoteMeasurementModeRunning
        {
            get
            {
                var client = OneApiClient.GetInstance(true);
                client.Load();
                return client.Info.IsLogin && client.Info.IsCloudMode;
            }
        }

        /// <summary>
        /// The device icon of each model the dashboard knows (model name to icon).
        /// </summary>
        public Dictionary<string, Icon> GetMapModelDeviceIcon()
        {
            var icons = new Dictionary<string, Icon>();
            if (Model == null)
            {
                return icons;
            }
            foreach (var lan in Model.RepositoryInterface.LanRepository.Where(l => !string.IsNullOrEmpty(l.Instrument) && l.IconObj != null))
            {
                icons[lan.Instrument] = lan.IconObj;
            }
            return icons;
        }
    }
}
