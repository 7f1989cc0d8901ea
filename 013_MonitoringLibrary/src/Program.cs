using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Brilavel.SmartSite.LibBridge;
using Brilavel.SmartSite.MainObject;
using BRILAVEL.GENNECT.One.Common.Model;

namespace MonitoringLibrary
{
    using Properties;
    using XController;
    using XViews;


    internal static class Program
    {
        /// <summary>
        /// The main entry point. Opens the channel detail settings of the first measurement module
        /// of a module list (the list named by the first argument, else the last one used) and
        /// saves the list when the dialog closes with OK.
        /// </summary>
        [STAThread]
        private static void Main(string[] args)
        {
            // Visual styles and the text rendering default must be set before the first form is
            // created, or the calls have no effect.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            // The module creators the host program registers at start-up.
            ClassBridge.ComModuleCreator = (manager, moduleType, id, fNewCreate) =>
            {
                var moduleManager = (ClassModuleManager)manager;
                switch (moduleType)
                {
                    case (int)SysDefine.eMODULE_TYPE.COMMODULE_2354:
                        return new Class2354(moduleManager, moduleType, id);
                    case (int)SysDefine.eMODULE_TYPE.COMMODULE_HUB:
                        return new Class_HUB(moduleManager, moduleType, id);
                    case (int)SysDefine.eMODULE_TYPE.VIRTUAL_COMMODULE:
                        return new ClassVirtualComModule(moduleManager, moduleType, SysDefine.MODULE_VCOM_COMID);
                    default:
                        return new Class235x(moduleManager, moduleType, id);
                }
            };
            ClassBridge.MeasModuleCreator = (manager, moduleType, id, comModule, fNewCreate) =>
                ModuleHelper.CreateMeasModule((ClassComModule)comModule, (ClassModuleManager)manager, moduleType, id, fNewCreate);

            string listName = args.Length > 0 ? args[0] : ModuleAppSetting.GetLastModuleListName();
            var systemManager = new ClassSystemManager(listName, true);
            ClassMeasModule measModule = systemManager.GetAllMeasModule().FirstOrDefault(m => m.GetStringID().Contains("#"));
            if (measModule == null)
            {
                MessageBox.Show(Resources.Msg_Warn_ChannelEmpty, Resources.Txt_DetailSettings);
                return;
            }

            // The key and channel list as the map editor hands them to the dialog.
            string key = measModule.GetStringID();
            string model = key.Substring(0, key.LastIndexOf('#'));
            string serial = key.Substring(key.LastIndexOf('#') + 1);
            var channels = new Dictionary<string, List<ChannelInfo>>
            {
                { key, measModule.MeasMember.Select(m => new ChannelInfo(model, serial, m.GetMemberSetting().Name, m.Comment)).ToList() }
            };

            // Blocks on the message loop until DetailSettingFrm closes.
            using (var form = new DetailSettingFrm(key, channels, measModule))
            {
                Application.Run(form);
                if (form.DialogResult == DialogResult.OK)
                {
                    systemManager.SaveSetting();
                }
            }
        }
    }
}
