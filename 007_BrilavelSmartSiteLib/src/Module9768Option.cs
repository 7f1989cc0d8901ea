/*
 * Answers whether optional features are available, mostly by checking whether a given file exists
 * in the application folder named by ModuleSystem.AppPathYen. Each check runs once and its answer
 * is kept in a pair of static fields, a value and an init flag, so files added or removed later
 * take effect only after a restart. File.Exists returns false instead of throwing, so any path
 * error reads as disabled. IsAppForLR5000 compares the product name, IsDemandFuncEnabled checks
 * two locations, and two methods return constants. Concurrent first calls may each run the check,
 * since nothing is locked.
 */
using System;
using System.IO;
using Microsoft.VisualBasic.CompilerServices;

namespace Brilavel.SmartSite.Lib
{
    [StandardModule]
    public static class Module9768Option
    {
        /// <summary>
        /// File name that IsOptionPVEnabled looks for in the application folder.
        /// </summary>
        public const string OPTION_PV_EXENAME = "OptionPvCsvFile.exe";

        /// <summary>
        /// Cache for IsAppForLR5000; the value is meaningful only after the init flag is set.
        /// </summary>
        private static bool g_LR5000ViewerFlag = false;
        private static bool g_LR5000ViewerFlagInit = false;
        /// <summary>
        /// Unlike the others, this reads Application.ProductName instead of the disk, so it tells
        /// which application hosts this library.
        /// </summary>
        public static bool IsAppForLR5000()
        {
            if (!g_LR5000ViewerFlagInit)
            {
                // Compared ignoring case, so a product name of lr5000viewer also matches.
                g_LR5000ViewerFlag = String.Compare(System.Windows.Forms.Application.ProductName, "LR5000Viewer", true) == 0;
                g_LR5000ViewerFlagInit = true;
            }
            return g_LR5000ViewerFlag;
        }

        private static bool g_Is2353MailInit = false;
        private static bool g_Is2353Mail = false;

        public static bool Is2353MailEnabled()
        {
            if (!g_Is2353MailInit)
            {
                // Joined by plain concatenation, so the name is appended to AppPathYen as is. The
                // Path.Combine calls further down insert a separator when AppPathYen lacks a
                // trailing one.
                g_Is2353Mail = File.Exists(ModuleSystem.AppPathYen + "mail2353.exe");
                g_Is2353MailInit = true;
            }
            return g_Is2353Mail;
        }
        /// <summary>
        /// Cache pair for IsModbusServerEnabled; both fields stay false until the first call.
        /// </summary>
        private static bool g_IsModbusServerRegistered = false;
        private static bool g_IsModbusServerRegisteredInitialized = false;

        public static bool IsModbusServerEnabled()
        {
            if (!g_IsModbusServerRegisteredInitialized)
            {
                // Uses the same plain concatenation as the mail check above.
                g_IsModbusServerRegistered = File.Exists(ModuleSystem.AppPathYen + "ModbusServer.exe");
                g_IsModbusServerRegisteredInitialized = true;
            }
            return g_IsModbusServerRegistered;
        }

        private static bool g_IsServer = false;
        private static bool g_IsServerInit = false;
        public static bool IsServerEnabled()
        {
            if (!g_IsServerInit)
            {
                // Likewise concatenated; the presence of the server executable alone enables this
                // feature.
                g_IsServer = File.Exists(ModuleSystem.AppPathYen + "SmartSiteServer.exe");
                g_IsServerInit = true;
            }
            return g_IsServer;
        }

        private static bool g_IsOptionRecord = false;
        private static bool g_IsOptionRecordInit = false;
        public static bool IsOptionRecordEnabled()
        {
            if (!g_IsOptionRecordInit)
            {
                // Once cached as false, the answer stays false for the process even if the file is
                // installed later.
                g_IsOptionRecord = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionRecord.exe"));
                g_IsOptionRecordInit = true;
            }
            return g_IsOptionRecord;
        }

        /// <summary>
        /// These fields have no access modifier, so they are private by C#'s default, like the
        /// explicit ones above.
        /// </summary>
        static bool g_IsOptionMultiTest = false;
        static bool g_IsOptionMultiTestInit = false;
        /// <summary>
        /// Also true when the OptionBravirex file is present. That check caches its own result on
        /// first use.
        /// </summary>
        public static bool IsOptionMultiTestEnabled()
        {
            // When OptionMultiTest.exe exists, the || stops there and
            // IsOptionBravirexMultiTestEnabled is not called, so its own cache stays unset until
            // something calls it directly.
            if (!g_IsOptionMultiTestInit)
            {
                // Calls IsOptionBravirexMultiTestEnabled, which caches its own answer too. Both
                // flags then stay fixed for the life of the process.
                g_IsOptionMultiTest = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionMultiTest.exe")) || IsOptionBravirexMultiTestEnabled();
                g_IsOptionMultiTestInit = true;
            }
            return g_IsOptionMultiTest;
        }

        static bool g_IsOptionBravirexMultiTest = false;
        static bool g_IsOptionBravirexMultiTestInit = false;

        public static bool IsOptionBravirexMultiTestEnabled()
        {
            if (!g_IsOptionBravirexMultiTestInit)
            {
                // Reached directly or through IsOptionMultiTestEnabled; either caller fills the
                // same cache.
                g_IsOptionBravirexMultiTest = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionBravirex.exe"));
                g_IsOptionBravirexMultiTestInit = true;
            }
            return g_IsOptionBravirexMultiTest;
        }

        static bool g_IsOptionRalviNoEnabled = false;
        static bool g_IsOptionRalviNoInit = false;

        public static bool IsOptionRalviNoEnabled()
        {
            if (!g_IsOptionRalviNoInit)
            {
                // The file checked here is PcServer2.exe, not a file named after the option.
                g_IsOptionRalviNoEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "PcServer2.exe"));
                g_IsOptionRalviNoInit = true;
            }

            return g_IsOptionRalviNoEnabled;
        }

        static bool g_IsOptionElnoriaKougyouEnabled = false;
        static bool g_IsOptionElnoriaKougyouInit = false;
        public static bool IsOptionElnoriaKougyouEnabled()
        {
            if (!g_IsOptionElnoriaKougyouInit)
            {
                // Checks OptionElnoria.exe; the Kougyou part of the method name is not in the file
                // name.
                g_IsOptionElnoriaKougyouEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionElnoria.exe"));
                g_IsOptionElnoriaKougyouInit = true;
            }
            return g_IsOptionElnoriaKougyouEnabled;
        }

        static bool g_IsOptionDravoNorEnabled = false;
        static bool g_IsOptionDravoNorInit = false;
        public static bool IsOptionDravoNorEnabled()
        {
            if (!g_IsOptionDravoNorInit)
            {
                g_IsOptionDravoNorEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionDravoNor.exe"));
                g_IsOptionDravoNorInit = true;
            }
            return g_IsOptionDravoNorEnabled;
        }

        static bool g_IsOptionPVEnabled = false;
        static bool g_IsOptionPVInit = false;
        public static bool IsOptionPVEnabled()
        {
            if (!g_IsOptionPVInit)
            {
                // The name comes from OPTION_PV_EXENAME, so changing that constant changes which
                // file enables this option.
                g_IsOptionPVEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, OPTION_PV_EXENAME));
                g_IsOptionPVInit = true;
            }
            return g_IsOptionPVEnabled;
        }

        static bool g_IsOptionRecordLimit = false;
        static bool g_IsOptionRecordLimitInit = false;
        /// <summary>
        /// Its name lacks the Enabled suffix, but it returns the cached presence of
        /// OptionRecordLimit.exe the same way as the others.
        /// </summary>
        public static bool IsOptionRecordLimit()
        {
            if (!g_IsOptionRecordLimitInit)
            {
                g_IsOptionRecordLimit = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionRecordLimit.exe"));
                g_IsOptionRecordLimitInit = true;
            }

            return g_IsOptionRecordLimit;
        }

        static bool g_IsOptionDigitalFilter = false;
        static bool g_IsOptionDigitalFilterInit = false;
        public static bool IsOption2306DigitalFilterEnabled()
        {
            if (!g_IsOptionDigitalFilterInit)
            {
                // The file checked is OptionDF.exe; the 2306 in the method name appears nowhere in
                // the path.
                g_IsOptionDigitalFilter = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionDF.exe"));
                g_IsOptionDigitalFilterInit = true;
            }
            return g_IsOptionDigitalFilter;
        }

        private static bool g_IsOptionYearlyReport = false;
        private static bool g_IsOptionYearlyReportInit = false;
        public static bool IsOptionYearlyReportEnabled()
        {
            if (!g_IsOptionYearlyReportInit)
            {
                g_IsOptionYearlyReport = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionYearlyReport.exe"));
                g_IsOptionYearlyReportInit = true;
            }
            return g_IsOptionYearlyReport;
        }

        private static bool g_IsOptionBMS = false;
        private static bool g_IsOptionBMSInit = false;

        public static bool IsOptionBMS()
        {
            if (!g_IsOptionBMSInit)
            {
                g_IsOptionBMS = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionBMS.exe"));
                g_IsOptionBMSInit = true;
            }
            return g_IsOptionBMS;
        }

        // This option is no need any more since HQLite source code always include MewToCol communication.
        public static bool Is2343MewtocolEnabled()
        {
            return true;
        }

        private static bool g_OptionDordaRix = false;
        private static bool g_OptionDordaRixInit = false;

        public static bool IsOptionDordaRixEnabled()
        {
            if (!g_OptionDordaRixInit)
            {
                // Checks OptionDordaRix.exe. The fields for this option drop the Is prefix but
                // work the same way.
                g_OptionDordaRix = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionDordaRix.exe"));
                g_OptionDordaRixInit = true;
            }
            return g_OptionDordaRix;
        }

        private static bool g_IsDemandFuncEnabled = false;
        private static bool g_IsDemandFuncEnabledInit = false;

        public static bool IsDemandFuncEnabled()
        {
            if (!g_IsDemandFuncEnabledInit)
            {
                // Enabled when the option file sits beside the application or the checker program
                // is installed under the Program Files folder. The non-short-circuit | runs both
                // File.Exists calls whenever this branch is taken.
                if (File.Exists(Path.Combine(ModuleSystem.AppPathYen, "Option2354Demand2.exe")) | File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "BRILAVEL\\Demand Checker3\\bin\\DemandChecker3.exe")))
                {
                    g_IsDemandFuncEnabled = true;
                }
                else
                {
                    g_IsDemandFuncEnabled = false;
                }
                // Set after either branch, so a false answer is cached as firmly as a true one.
                g_IsDemandFuncEnabledInit = true;
            }
            return g_IsDemandFuncEnabled;
        }

        /// <summary>
        /// Always false; no file is consulted, so this feature is off in every installation.
        /// </summary>
        public static bool IsOptionClientManageModeEnabled()
        {
            return false;
        }

        private static bool g_IsOptionHQEnabled = false;
        private static bool g_IsOptionHQEnabledInit = false;

        public static bool IsOptionHQEnabled()
        {
            if (!g_IsOptionHQEnabledInit)
            {
                g_IsOptionHQEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionHeadQuarters.exe"));
                g_IsOptionHQEnabledInit = true;
            }
            return g_IsOptionHQEnabled;
        }

        private static bool g_IsOptionToolBarEmphasisEnabled = false;
        private static bool g_IsOptionToolBarEmphasisEnabledInit = false;

        public static bool IsOptionToolBarEmphasis()
        {
            if (!g_IsOptionToolBarEmphasisEnabledInit)
            {
                // Checks OptionToolBarEmphasis.exe; every later call returns the cached flag
                // without touching the disk.
                g_IsOptionToolBarEmphasisEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionToolBarEmphasis.exe"));
                g_IsOptionToolBarEmphasisEnabledInit = true;
            }
            return g_IsOptionToolBarEmphasisEnabled;
        }

        private static bool g_IsOptionDalleriaEnabled = false;
        private static bool g_IsOptionDalleriaEnabledInit = false;

        public static bool IsOptionDalleria()
        {
            if (!g_IsOptionDalleriaEnabledInit)
            {
                g_IsOptionDalleriaEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionDalleria.exe"));
                g_IsOptionDalleriaEnabledInit = true;
            }
            return g_IsOptionDalleriaEnabled;
        }

        private static bool g_OptionLockedLinkButtonEnabled = false;
        private static bool g_OptionLockedLinkButtonInit = false;

        public static bool IsOptionLockedLinkButton()
        {
            if (!g_OptionLockedLinkButtonInit)
            {
                g_OptionLockedLinkButtonEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionLockedLinkButton.exe"));
                g_OptionLockedLinkButtonInit = true;
            }
            return g_OptionLockedLinkButtonEnabled;
        }

        private static bool g_IsOptionAdvancedCalcEnabled = false;
        private static bool g_IsOptionAdvancedCalcInit = false;

        public static bool IsOptionAdvancedCalc()
        {
            if (!g_IsOptionAdvancedCalcInit)
            {
                // Checks OptionAdvancedCalc.exe; the method name lacks the Enabled suffix but
                // follows the same cached check.
                g_IsOptionAdvancedCalcEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionAdvancedCalc.exe"));
                g_IsOptionAdvancedCalcInit = true;
            }

            return g_IsOptionAdvancedCalcEnabled;
        }

        private static bool g_IsOptionShowAlarmSettingEnabled = false;
        private static bool g_IsOptionShowAlarmSettingEnabledInit = false;

        public static bool IsOptionShowAlarmSetting()
        {
            if (!g_IsOptionShowAlarmSettingEnabledInit)
            {
                // The file checked is OptionManipulateAlarm.exe, whose name differs from the
                // method's.
                g_IsOptionShowAlarmSettingEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionManipulateAlarm.exe"));
                g_IsOptionShowAlarmSettingEnabledInit = true;
            }
            return g_IsOptionShowAlarmSettingEnabled;
        }

        private static bool g_IsOptionSoltetiaCityEnabled = false;
        private static bool g_IsOptionSoltetiaCityEnabledInit = false;

        public static bool IsOptionSoltetiaCityEnabled()
        {
            if (!g_IsOptionSoltetiaCityEnabledInit)
            {
                // Checks OptionSoltetiaCity.exe in the application folder, joined with
                // Path.Combine like the other later checks.
                g_IsOptionSoltetiaCityEnabled = File.Exists(Path.Combine(ModuleSystem.AppPathYen, "OptionSoltetiaCity.exe"));
                g_IsOptionSoltetiaCityEnabledInit = true;
            }
            return g_IsOptionSoltetiaCityEnabled;
        }
    }
}
