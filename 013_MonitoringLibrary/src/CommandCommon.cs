namespace MonitoringLibrary
{
    using BRILAVEL.GENNECT.One.TimeSeries.Import;
    using BRILAVEL.GENNECT.One.TimeSeries.Model;
    using MonitoringLibrary.XAccess;
    using MonitoringLibrary.XController;
    using MonitoringLibrary.XSetting;    
    using BRILAVEL.GENNECT.One.TimeSeries.Common;
    using System.Collections.Generic;
    using System.IO;
    using BRILAVEL.GENNECT.One.Common.Utilities;
    using System.Data;

    /// <summary>
    /// Base class of command.
    /// </summary>
    internal class CommandCommon
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CommandCommon"/> class.
        /// </summary>
        /// <param name="viewController">The view controller.</param>
        public CommandCommon(MainViewController viewController)
        {
            this.ViewController = viewController;
        }

        /// <summary>
        /// Gets or sets the MainViewController.
        /// </summary>
        public MainViewController ViewController { get; set; }

        /// <summary>
        /// Gets or sets the setup temporary dir.
        /// </summary>
        public string SetupTempDir { get; set; }

        /// <summary>
        /// Gets or sets the setup temporary path.
        /// </summary>
        public string SetupTempPath { get; set; }

        /// <summary>
        /// Deletes the time-series database folders named by each row's file guid, skipping rows in
        /// the Calculation data group and folders that do not exist.
        /// </summary>
        public static bool DeleteFiles(DataTable dataTable)
        {
            bool isDeleted = false;
            List<string> lstPath = new List<string>();
            // A null table or null Rows returns false without deleting anything.
            if (dataTable == null)
            {
                return isDeleted;
            }

            if (dataTable.Rows == null)
            {
                return isDeleted;
            }

            var guidFieldName = DBFieldManager.GetFieldName(DBFieldHeader.FileGuid);

            foreach (DataRow item in dataTable.Rows)
            {
                // Reading a column the table does not have throws, so both columns must exist.
                object typeValue = item[DBFieldManager.GetFieldName(DBFieldHeader.DataType)];
                object guidValue = item[guidFieldName];

                // DBNull is not null, so a row with DBNull values reaches GetDataGroup as an empty
                // string.
                if (guidValue != null && typeValue != null)
                {
                    var typeGuid = CommonHeaderUtility.GetDataGroup(typeValue.ToString());
                    if (EDataGroupDB.Calculation != typeGuid)
                    {
                        var guid = guidValue.ToString();
                        var destPath = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.GennectTimeSeriesDb, false), guid);
                        if (Directory.Exists(destPath))
                        {
                            lstPath.Add(destPath);
                        }
                    }
                }
            }

            // Collects the folders first and deletes them in one call, so the table is never
            // changed while it is being read.
            if (lstPath.Count > 0)
            {
                CommonUtility.DeleteDirs(lstPath);
            }

            // True means the table was scanned to the end; it does not report whether any folder
            // was actually removed.
            isDeleted = true;
            return isDeleted;
        }
    }
}
