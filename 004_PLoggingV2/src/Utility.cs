/*
 * Builds the AutoGenerateCsv configuration shared by both export paths. It reads the CSV
 * decimal-digit setting and the source folder from the header, and takes the target directory from
 * the output path. All other options are fixed: every channel, no file-name postfix, file output
 * and plugin target.
 */
using System;
using System.Collections.Generic;
using System.IO;


using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Model;

namespace PLoggingV2
{
    class Utility
    {
        /// <summary>
        /// autoGenerateCsv作成
        /// </summary>
        /// <param name="commonHeader"></param>
        /// <param name="fileName"></param>
        /// <param name="filePath"></param>
        /// <returns></returns>
        public static AutoGenerateCsv CreateAutoGenerateCsv(CommonHeader commonHeader, string fileName, string filePath)
        {
            // Only the decimal-digit setting is read here. The callers load the settings again for
            // the channel-name option.
            GennectOneCommonUserSetting set = GennectOneCommonUserSetting.LoadSetting();

            AutoGenerateCsv autoGenerateCsv = new AutoGenerateCsv();
            autoGenerateCsv.Comment = string.Empty;
            autoGenerateCsv.DecimalDigits = set.Logging.CsvDecimalPointNumber;
            // Removes every exact, case-sensitive ".csv" occurrence. So "a.csv.csv" becomes "a",
            // while "DATA.CSV" keeps its extension in the body.
            autoGenerateCsv.FileNameBody = fileName.Replace(".csv", string.Empty);
            // With no postfix, the file name is the body exactly as given.
            autoGenerateCsv.FileNamePostfix = AutoGenerateBase.FileNamePostfixType.None;
            autoGenerateCsv.IsEnabled = true;
            autoGenerateCsv.IsLogging = true;
            // If the header's Folder is an absolute path, Path.Combine returns it unchanged and
            // the common directory is ignored.
            autoGenerateCsv.LoggingDirs = new List<string>() { Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.full, false), commonHeader.Folder) };
            autoGenerateCsv.OutputChannelRange = AutoGenerateCsv.OutputChannelRangeType.All;
            autoGenerateCsv.SystemType = AutoGenerateBase.CallSystemType.Gennect;
            // Only the directory part of filePath is kept. The file name itself comes from
            // FileNameBody.
            autoGenerateCsv.TargetDir = Path.GetDirectoryName(filePath);
            autoGenerateCsv.TargetSaveMethod = AutoGenerateBase.OutputSaveMethod.File;
            autoGenerateCsv.TargetType = AutoGenerateBase.OutputLocationType.Plugin;
            autoGenerateCsv.TimeFormat = AutoGenerateCsv.TimeFormatType.FormatType01;
            autoGenerateCsv.TimeRelativeFormat = AutoGenerateCsv.TimeRelativeFormatType.Value;
            autoGenerateCsv.ValueFormat = AutoGenerateBase.ValueFormatType.Normal;
            autoGenerateCsv.TimeRelativeZeroPos = AutoGenerateCsv.TimeRelativeZeroPosType.First;

            return autoGenerateCsv;
        }
    }
}
