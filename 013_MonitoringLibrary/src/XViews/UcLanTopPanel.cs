/*
 * Top bar of the LAN instrument view, with buttons to rescan, to check connections of the selected
 * instruments, and to open an instruction file. Both button handlers show a progress indicator,
 * disable controls on the map editor controller, and send a command through MainViewController.
 * Each passes a callback that marshals back to the UI thread to close the indicator and re-enable
 * controls. The two controllers and the function type passed to the constructor are shared by
 * every handler, and the function type decides which actions are allowed.
 */
namespace MonitoringLibrary.XViews
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.IO;
    using System.Linq;
    using System.Windows.Forms;
    using BRILAVEL.GENNECT.One.Common;
    using BRILAVEL.GENNECT.One.Common.Model;
    using BRILAVEL.GENNECT.One.Common.Setting;
    using BRILAVEL.GENNECT.One.Common.Utilities;
    using MonitoringLibrary.XController;
    using PluginContract.Helper;

    [Docking(DockingBehavior.Ask)]
    public partial class UcLanTopPanel : UserControl
    {
        /// <summary>
        /// Runs the scan and connection commands; its View is the target for UI-thread callbacks.
        /// </summary>
        private MainViewController mController;
        /// <summary>
        /// Owns the progress indicator, control enabling, the LAN repository and dialog owners.
        /// </summary>
        private MapEditorBaseController mMapEditorController;
        private FunctionalityType mFunctionType;

        #region 生成

        public UcLanTopPanel(MainViewController controller, MapEditorBaseController mapEditorController, FunctionalityType functionType)
        {
            this.InitializeComponent();

            this.mController = controller;
            this.mMapEditorController = mapEditorController;
            this.mFunctionType = functionType;

            // The FTP transfer button is shown only for the Monitor and Search functions.
            this.btnFtpTransferSetting.Visible = (this.mFunctionType == FunctionalityType.Monitor ||
                                                  this.mFunctionType == FunctionalityType.Search);
            this.pbxInformation.SizeMode = PictureBoxSizeMode.Zoom;
            this.pbxInformation.Image = SystemIcons.Question.ToBitmap();
            // The Tag holds the instruction file path beside the executable, and
            // PbxInformation_Click opens it.
            this.pbxInformation.Tag = Path.Combine(GennectOneUtility.GetExeDir(), Properties.Resources.Txt_Path_Console_Instruction);

            //端末ログ アクション記録・設定値の読み込み
            GennectOneCommonUserSetting.LoadSetting().Logging.InstrumentSearchDashboardAction = 0;
            // Runs after InitializeComponent because it and the event wiring need the
            // designer-created controls.
            this.InitializeControl();
            this.SubscribeControlEvent();
        }
        #endregion

        /// <summary>
        /// Enables or disables all three buttons together; the info icon stays clickable.
        /// </summary>
        public void UpdateEnability(bool isEnabled)
        {
            this.btnUpdate.Enabled = isEnabled;
            this.btnChSelection.Enabled = isEnabled;
            this.btnFtpTransferSetting.Enabled = isEnabled;
        }

        public bool GetUpdateButtonEnability()
        {
            return this.btnUpdate.Enabled;
        }

        #region InitializeControl

        private void InitializeControl()
        {
            this.Dock = DockStyle.Fill;
        }
        #endregion

        #region SubscribeControlEvent

        private void SubscribeControlEvent()
        {
            this.btnUpdate.Click += this.BtnUpdate_Click;
            this.btnChSelection.Click += this.BtnChSelection_Click;
            this.btnFtpTransferSetting.Click += this.BtnFtpTransferSetting_Click;
            this.pbxInformation.Click += this.PbxInformation_Click;
        }

        /// <summary>
        /// Starts a LAN scan for the monitoring-type functions, unless monitoring is running.
        /// Initialize, Editor and any other function type return without scanning.
        /// </summary>
        private void BtnUpdate_Click(object sender, EventArgs e)
        {
            switch (this.mFunctionType)
            {
                case FunctionalityType.Logging:
                case FunctionalityType.Graph:
                case FunctionalityType.Search:
                case FunctionalityType.Monitor:
                case FunctionalityType.Detail:
                    // A running monitor blocks the scan; the message box is owned by the map
                    // editor view, or by this control when the view or controller is null.
                    if (this.mMapEditorController?.IsMonitorRunning() == true)
                    {
                        MessageHelper.ShowMsgInformationEx_Ok(
                            Properties.Resources.Msg_Info_StopLoggingOnProcess,
                            this?.mMapEditorController?.GetView() ?? this);
                        return;
                    }
                    break;
                case FunctionalityType.Initialize:
                case FunctionalityType.Editor:
                    return;
                default:
                    return;
            }

            // Controls stay disabled until executeUpdate runs after the command completes.
            this.mMapEditorController.ShowProgressIndicator(Properties.Resources.Msg_Info_Searching_Instruments);
            this.mMapEditorController.UpdateControlEnability(false);

            // The command calls this off the UI thread, so closing the indicator and re-enabling
            // controls go through View.Invoke.
            Action<object> executeUpdate = o =>
                {
                    this.mController?.View?.Invoke(new MethodInvoker(() =>
                        {
                            this.mMapEditorController.CloseProgressIndicator();
                            this.mMapEditorController.UpdateControlEnability(true);
                        }));
                };
            // Parameter keys are fixed strings that the command looks up by name.
            this.mController.Execute(
                this.mController.CommandStartLanScan,
                new Dictionary<string, object>
                    {
                        { "mapEditorController", this.mMapEditorController }, { "functionType", this.mFunctionType },
                    },
                executeUpdate);
        }

        /// <summary>
        /// Checks connections of LAN entries that are both Ready and IsChecked; with none, it only
        /// shows a message.
        /// </summary>
        private void BtnChSelection_Click(object sender, EventArgs e)
        {
            ////接続確認
            if (this.mMapEditorController.RepositoryView.LanRepository.Where(lan => lan.Ready && lan.IsChecked).Count() > 0)
            {
                this.mMapEditorController.ShowProgressIndicator(Properties.Resources.Msg_Info_CheckingConnections);
                this.mMapEditorController.UpdateControlEnability(false);

                var readyListAll = this.mMapEditorController.RepositoryView.LanRepository.Where(lan => lan.Ready && lan.IsChecked)?.ToList();
                // Maps Uuid to InstrumentId for the checked entries; a duplicate Uuid among them
                // makes ToDictionary throw ArgumentException.
                var mapUuidInstrument = this.mMapEditorController.RepositoryView.LanRepository.Where(lan => lan.Ready && lan.IsChecked)?.ToDictionary(lan => lan.Uuid, lan => lan.InstrumentId);

                // Runs on the UI thread after the all-instrument check. Only when the map editor's
                // FunctionType is Detail does it close the indicator, re-enable controls and start
                // the finalize command; otherwise it leaves them unchanged.
                Action<object> closeEvent = o =>
                {
                    this.mController?.View?.Invoke(new MethodInvoker(() =>
                        {
                            if (this.mMapEditorController.FunctionType != FunctionalityType.Detail)
                            {
                                return;
                            }

                            this.mMapEditorController?.BaseView.Invoke(new MethodInvoker(() =>
                                {
                                    this.mMapEditorController.CloseProgressIndicator();
                                    this.mMapEditorController.UpdateControlEnability(true);
                                }));

                            // The finalize step receives the same Uuid map, controller and
                            // function type as the all-instrument check.
                            this.mController.Execute(
                                this.mController.CommandCheckLanConnectionFinalize,
                                new Dictionary<string, object>
                                    {
                                        { "mapUuidInstrument", mapUuidInstrument },
                                        { "parentController", this.mMapEditorController },
                                        { "functionType", this.mFunctionType },
                                    },
                                null);
                        }));
                };

                // 全機器接続確認
                this.mController.Execute(
                    this.mController.CommandCheckLanConnectionAll,
                    new Dictionary<string, object>
                        {
                            { "mapUuidInstrument", mapUuidInstrument },
                            { "parentController", this.mMapEditorController },
                            { "functionType", this.mFunctionType },
                        },
                    closeEvent);
            }
            else
            {
                // The message box is owned by the LAN list control.
                MessageHelper.ShowMsgInformationEx_Ok(
                    Properties.Resources.Msg_Info_InstrumentsNotSelected,
                    this?.mMapEditorController?.GetUcLanList() as IWin32Window);

                // The cast throws InvalidCastException when the controller is not a
                // MapEditorFunctionController. DialogResult None keeps the hosting dialog from
                // closing.
                var mapEditorController = (MapEditorFunctionController)this.mMapEditorController;
                mapEditorController.View.DialogResult = DialogResult.None;
            }
        }

        /// <summary>
        /// FTP転送設定クリック
        /// </summary>
        private void BtnFtpTransferSetting_Click(object sender, EventArgs e)
        {
        }

        #endregion

        /// <summary>
        /// Opens the Tag path with Process.Start, which hands the file to its associated program; a
        /// null or blank path does nothing.
        /// </summary>
        private void PbxInformation_Click(object sender, EventArgs e)
        {
            var path = this.pbxInformation.Tag as string;
            if (string.IsNullOrWhiteSpace(path))
            {
                return;
            }

            Process.Start(path);
        }
    }
}
