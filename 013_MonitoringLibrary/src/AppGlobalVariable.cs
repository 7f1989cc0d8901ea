using BRILAVEL.GENNECT.One.Common.Model;
using System.Collections.Generic;

namespace MonitoringLibrary
{    
    /// <summary>
    /// application global variable
    /// </summary>
    public static class AppGlobalVariable
    {
        private static List<string> mBrilavelGennectFiles;

        /// <summary>
        /// GENNECT files
        /// </summary>
        public static List<string> BrilavelGennectFiles
        {
            get
            {
                return mBrilavelGennectFiles;
            }
            set
            {
                mBrilavelGennectFiles = value;
            }
        }

        /// <summary>
        /// Dashboard logging manager
        /// </summary>
        public static DashboardLogManager DashboardLogManager { get; set; }

        /// <summary>
        /// Dashbaord log operation
        /// </summary>
        public static Dictionary<string, long> DashbaordLogOperation { get; set; }

        /// <summary>
        /// Update dashboard operation
        /// </summary>
        /// <param name="operation">The operation</param>
        public static void UpdateDashboardOperation(string operation)
        {
            //確認物件存在否？否則新增
            if (DashbaordLogOperation == null)
            {
                DashbaordLogOperation = new Dictionary<string, long>();
            }

            //確認物件存在否，若已存在就累加，若不存在就設為1
            if (DashbaordLogOperation.ContainsKey(operation))
            {
                DashbaordLogOperation[operation] = DashbaordLogOperation[operation] + 1;
            } 
            else
            {
                DashbaordLogOperation[operation] = 1;
            }
        }
    }
}
