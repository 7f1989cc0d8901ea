using MonitoringLibrary.XController;
using MonitoringLibrary.XViews;
using System.Windows.Forms;
using System.IO;
using System.Collections.Generic;
using System;
using MonitoringLibrary.XSetting;
using PluginContract.Helper;


namespace MonitoringLibrary
{
    /// <summary>
    /// Check exit map editor.
    /// </summary>
    class CommandExitMapEditor : CommandCommon, ICommand
    {
        /// <summary>
        /// Closing mode that saves the map editor setting.
        /// </summary>
        private const int ClosingModeSave = 1;

        public CommandExitMapEditor(MainViewController viewController)
            : base(viewController)
        {
        }

        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            var closeEvent = parameter["e"] as FormClosingEventArgs;
            var mapEditorController = parameter["mapEditorController"] as MapEditorFunctionController;
            var closingMode = (int)parameter["closingMode"];

            // Only user, MDI-parent or unspecified closes are handled; closes by Windows shutdown,
            // the task manager or the owner form leave the editor state as it is.
            if (closeEvent.CloseReason != CloseReason.UserClosing && closeEvent.CloseReason != CloseReason.MdiFormClosing && closeEvent.CloseReason != CloseReason.None)
            {
                return;
            }

            // Forced to true, so the branch below always runs and every handled close either saves
            // or discards.
            mapEditorController.IsEdited = true;

            if (mapEditorController.IsEdited)
            {
                if (closingMode == ClosingModeSave)
                {
                    mapEditorController.DlgResult = DialogResult.Yes;

                    //Show progress
                    var progressForm = new ProgressIndicatorFrm(Properties.Resources.Txt_MapEditorSave_Processing);
                    var mapEditorFm = mapEditorController?.GetView() as MapEditorFunctionFrm;
                    if (mapEditorFm != null)
                    {
                        progressForm.StartPosition = FormStartPosition.CenterParent;
                        // The progress form is shown modeless and the editor's controls are
                        // disabled while saving, so no input reaches them during the save.
                        progressForm.Show(mapEditorFm);
                        mapEditorFm.UpdateControlEnability(false);
                    }

                    try
                    {
                        // The dashboard logging settings are saved before the map, so they are
                        // kept even when the map save fails.
                        DashboardLoggingUserSetting.GetInstance().Save();

                        //コアプラグイン側の変更はMonitoringLibraryのMapEditorFunctionController.csにで行う。
                        if (!mapEditorController.SaveMapEditorSetting())
                        {
                            // A failed save cancels the close and the editor stays open.
                            closeEvent.Cancel = true;
                        }
                    }
                    finally
                    {
                        // The finally block runs even when the save throws, so the controls are
                        // enabled again and the progress form is closed; the progress form is only
                        // shown when the view exists.
                        if(mapEditorFm != null)
                        {
                            if (mapEditorController.IsReplace)
                            {
                                MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Replacement_Finished, mapEditorFm);
                            }
                            mapEditorFm.UpdateControlEnability(true);
                            progressForm.Close();
                        }
                    }
                }
                else
                {
                    mapEditorController.DlgResult = DialogResult.No;
                    // Discarding clears the model's LAN repository so that unsaved edits are not
                    // kept.
                    this.ViewController.Model.RepositoryInterface.LanRepository.Clear();

                    // Replace用の一時ファイル削除
                    this.DeleteReplaceFiles();
                }
            }
        }

        /// <summary>
        /// Delete replace temporary files.
        /// </summary>
        private void DeleteReplaceFiles()
        {
            string tempBase = System.IO.Path.GetTempPath();
            string temp;
            // The per-process temporary folder is named after this process's id, for example
            // %TEMP%\1234.
            using (System.Diagnostics.Process p = System.Diagnostics.Process.GetCurrentProcess())
            {
                temp = System.IO.Path.Combine(tempBase, p.Id.ToString());
            }

            if (Directory.Exists(temp))
            {
                try
                {
                    var di = new DirectoryInfo(temp);
                    // Deletes only the files at the top level; subfolders and the folder itself
                    // remain, and any failure stops the loop without being reported.
                    foreach (var item in di.GetFiles())
                    {
                        item.Delete();
                    }
                }
                catch
                {
                }
            }
        }
    }
}
