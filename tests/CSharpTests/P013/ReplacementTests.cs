/*
 * Checks that replacing a listed LAN instrument in the map editor moves three things from the old
 * serial to the new one: the channel selection, the measurement combine table and the module's id.
 * The test first builds and saves a system setup with one measurement module for LR8450 serial
 * 100. It then opens the editor with the old instrument listed and adds the new one. By
 * reflection, it sets the panel state that a scan and the replacement dialog would leave. Invoking
 * the panel's private UpdateSelectChannel performs the replacement, and the asserts check the
 * controller, combine list and module manager once the editor is disposed.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Brilavel.SmartSite.LibBridge;
using Brilavel.SmartSite.MainObject;
using BRILAVEL.GENNECT.One.Common.Model;
using GENNECTXHelper;
using MonitoringLibrary;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;
using MonitoringLibrary.XView;
using MonitoringLibrary.XViews;
using Xunit;

namespace CSharpTests.P013
{
    public class ReplacementTests
    {
        /// <summary>
        /// A bare form that satisfies IView for the main controller; any controller added to it is
        /// ignored.
        /// </summary>
        private class HostView : Form, IView
        {
            public void AddController(IController controller)
            {
            }
        }

        [Fact]
        public void ReplacementMovesModuleSelectionAndCombineTableToTheNewInstrument()
        {
            // The creators the host program registers at start-up.
            ClassBridge.ComModuleCreator = (m, t, id, f) => t == (int)SysDefine.eMODULE_TYPE.COMMODULE_HUB ? (object)new Class_HUB((ClassModuleManager)m, t, id) : new Class235x((ClassModuleManager)m, t, id);
            ClassBridge.MeasModuleCreator = (m, t, id, c, f) => ModuleHelper.CreateMeasModule((ClassComModule)c, (ClassModuleManager)m, t, id, f);
            // A unique name keeps this test's configuration folder apart from other runs; the
            // folder is deleted in finally.
            var sm = new ClassSystemManager("P013_" + Guid.NewGuid().ToString("N"), true);
            // A temp folder named after the process id, which finally removes if it exists.
            string tempDir = Path.Combine(Path.GetTempPath(), System.Diagnostics.Process.GetCurrentProcess().Id.ToString());
            try
            {
                // As the host adds a LAN instrument: a HUB com module and the instrument under it.
                TreeNode root = sm.GetModuleManager.GetRouteTreeNode();
                var cm = sm.GetModuleManager.AddModuleCom(SysDefine.E_MODULEMODE.MM_GPIB, root);
                sm.SetChCountModel(cm.ComID, 1, 1);
                // Sets up one channel, CH1, named one with unit V, for LR8450 serial 100.
                sm.SetModuleChannel(new Dictionary<string, string>(), "LR8450", "100", new List<string> { "CH1" }, new List<string> { "one" }, new List<string> { "V" }, new List<object> { null });
                var mm = sm.GetModuleManager.AddModuleMeas(SysDefine.MODULE_LR8450, SysDefine.SearchTreeNode(root, cm));
                // The module's string id joins model and serial with #, the same form the
                // selection keys below use.
                Assert.Equal("LR8450#100", mm.GetStringID());
                Assert.True(sm.SaveSetting());

                using (var view = new HostView())
                {
                    var main = new MainViewController();
                    main.Initiate(view, new DataViewerModel());
                    var rt = new RealTimeLoggingMainController(main);
                    main.RTMainController = rt;
                    SSUSetting.SystemManager = sm;
                    SSUSetting.RTLoggingMainController = rt;
                    // The combine table row ties the old instrument's com and module ids to serial
                    // 100.
                    rt.GENNECTXSSU_Combine.MeasurementCombineList.Add(new MeasurementCombineTable { ComID = mm.ComID, ModID = mm.ModuleID, Model = "LR8450", Serial = "100" });
                    rt.SelectedChannels = new Dictionary<string, List<ChannelInfo>> { { "LR8450#100", new List<ChannelInfo> { new ChannelInfo("LR8450", "100", "CH1", "one", true) } } };
                    var oldLan = new LanInterface { Instrument = "LR8450", Serial = "100", Ip = "127.0.0.1", InstrumentPort = "LR8450", Ready = true, IsChecked = true };
                    var newLan = new LanInterface { Instrument = "LR8450", Serial = "200", Ip = "127.0.0.2", InstrumentPort = "LR8450", Ready = true, IsChecked = true };
                    // Only the old instrument is listed in the main repository before the editor
                    // opens.
                    main.Model.RepositoryInterface.LanRepository.Add(oldLan);

                    // The editor takes the listed (old) instrument as it opens; the new one is found and checked later.
                    using (var form = new MapEditorFunctionFrm(sm, main, FunctionalityType.Detail, false))
                    {
                        var editor = form.MapEditorController;
                        // The bottom panel is a private field of the form, so it is read by
                        // reflection.
                        var panel = (UcLanBottomPanel)typeof(MapEditorFunctionFrm).GetField("mUcLanBottomPanel", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
                        editor.RepositoryView.LanRepository.Add(newLan);
                        // What SetReplaceLanRepository finds before the replacement dialog opens (it also asks
                        // the instruments for their channels, which this test leaves out).
                        typeof(UcLanBottomPanel).GetField("mNewLanRepository", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(panel, new List<LanInterface> { newLan });
                        // What MapReplacementFrm hands back when the old instrument is paired with the new one.
                        var replacement = new Dictionary<string, object>
                        {
                            { "SelectModelRepository", new Dictionary<string, string> { { "LR8450#100", "LR8450#200" } } },
                            { "SelectChannelRepository", new Dictionary<string, List<ChannelInfo>> { { "LR8450#200", new List<ChannelInfo> { new ChannelInfo("LR8450", "200", "CH1", "one", true) } } } },
                        };
                        typeof(UcLanBottomPanel).GetMethod("UpdateSelectChannel", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(panel, new object[] { replacement });
                        // The editor now reports that a replacement took place.
                        Assert.True(editor.IsReplace);
                    }

                    // The selection keyed by the old instrument is gone, and only LR8450#200
                    // remains.
                    Assert.Equal(new[] { "LR8450#200" }, rt.SelectedChannels.Keys.ToArray());
                    var table = rt.GENNECTXSSU_Combine.MeasurementCombineList.Single();
                    Assert.Equal("200", table.Serial);
                    // The same com and module ids now name the new serial.
                    Assert.Equal("LR8450#200", sm.GetMeasModule(mm.ComID, mm.ModuleID).GetStringID());
                }
            }
            finally
            {
                Directory.Delete(sm.GetConfigurationPath(), true);
                if (Directory.Exists(tempDir)) Directory.Delete(tempDir, true);
            }
        }
    }
}
