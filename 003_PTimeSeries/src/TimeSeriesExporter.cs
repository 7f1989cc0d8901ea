/*
 * Writes time-series data to CSV files for the export plugin. Each header is handed to the import
 * library's ExportCSVOutputWithImport, whose constructor does the work and reports success through
 * an out flag. The list overload calls the single-header overload once per header.
 */
using System;
using System.Collections.Generic;
using System.IO;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Import;
using PluginContract;

namespace PTimeSeries
{
    public class TimeSeriesExporter
    {
        public bool Export(string saveFilePath, CommonHeader commonHeader, PCommonOpt commonOption, out PMessagePlugin message)
        {
            bool result = false;
            message = new PMessagePlugin();           
            // The root is the common program data directory of the data group named TimeSeries.
            string root = CommonHeaderUtility.GetProgramFilesCommonDir(CommonHeaderUtility.GetDataGroup("TimeSeries"), false); 


            string commonHeaderFolder = commonHeader.Folder;

            // The result comes only from the out flag.
            new ExportCSVOutputWithImport(root, commonHeaderFolder, saveFilePath, commonHeader, commonOption.Dict, false, out result);

            return result;
        }

        public bool Export(string saveDir, List<CommonHeader> commonHeaders, PCommonOpt commonOption, ref List<PMessagePlugin> messages)
        {
            bool result = false;
            messages = new List<PMessagePlugin>();
            // The time is taken once, so every file from one call shares the same date prefix.
            DateTime now = DateTime.Now;

            for (int i = 0; i < commonHeaders.Count; i++)
            {
                CommonHeader commonHeader = commonHeaders[i];
                // File numbers start at 1, so three headers give files ending in
                // _TimeSeries_1.csv, _TimeSeries_2.csv and _TimeSeries_3.csv.
                string fileName = string.Format("{0}_{1}_{2}.csv", CommonUtility.GetSimpleDateTimeString(now), "TimeSeries", i + 1);
                string saveFilePath = Path.Combine(saveDir, fileName);
                PMessagePlugin message;

                // A failed header does not stop the loop, and its message is not added to the
                // list.
                if (Export(saveFilePath, commonHeader, commonOption, out message))
                {
                    result = true;
                }
            }

            // True if any header exported; an empty header list gives false.
            return result;
        }
    }
}
