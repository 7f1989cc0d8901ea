/*
 * Decides, for day, week and month report modes, which logging folders feed an automatic report
 * and whether a given day closes a report period. The constructor builds one AutoGenerateReport
 * per ReportMode from the logging configuration and stores the weekly start day and the monthly
 * start date. Callers collect folders with AddDirectory, test a day with IsPeriod, write the
 * collected list back with CopyDirectory and reset it with ClearDirectory. All of these methods
 * index the array by the ReportMode value.
 */
using BRILAVEL.GENNECT.Communication;
using System;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// 録録録録録録録録録録
    /// </summary>
    public class ReportOutputCheck
    {
        /// <summary>
        /// 録録録
        /// </summary>
        public enum ReportMode
        {
            /// <summary>
            /// The values are used as array indexes, so their order must match the slots the
            /// constructor fills.
            /// </summary>
            Day,
            Weekly,
            Monthly,
        }

        private AutoGenerateReport[] autoGenerateReport;
        private int startWeek;
        /// <summary>
        /// This defaults to 1, which IsPeriod treats as the last day of the month; the constructor
        /// overwrites it from the configuration.
        /// </summary>
        private int startDay=1;

        /// <summary>
        /// constructor
        /// </summary>
        /// <param name="loggingConfiguration"></param>
        public ReportOutputCheck(BRILAVEL.GENNECT.Communication.XLogging.ProductIoManager.LoggingConfiguration loggingConfiguration)
        {
            // The array length comes from the number of ReportMode names, so a new mode needs a
            // matching assignment below or its slot stays null.
            autoGenerateReport = new AutoGenerateReport[Enum.GetNames(typeof(ReportMode)).Length];
            autoGenerateReport[(int)ReportMode.Day] = new AutoGenerateReport(loggingConfiguration.AutoGenerateReportSetting);
            autoGenerateReport[(int)ReportMode.Weekly] = new AutoGenerateReport(loggingConfiguration.AutoGenerateReportWeeklySetting);
            autoGenerateReport[(int)ReportMode.Monthly] = new AutoGenerateReport(loggingConfiguration.AutoGenerateReportMonthlySetting);

            startWeek = (int)loggingConfiguration.AutoGenerateReportWeeklySetting.StartWeeklyReport;
            startDay = loggingConfiguration.AutoGenerateReportMonthlySetting.StartMonthlyReport;
        }


        /// <summary>
        /// CSC 録UUID 録録録録
        /// </summary>
        /// <param name="uuid_folder">対象録録UUID 録</param>
        public void AddDirectory(string uuid_folder)
        {
            // Only enabled modes collect the folder; disabled modes keep their lists unchanged.
            for (int i = 0; i < autoGenerateReport.Length; i++) {
                if (autoGenerateReport[i].IsEnabled) {
                    autoGenerateReport[i].LoggingDirs.Add(uuid_folder);
                }
            }
        }

        /// <summary>
        /// CSV 録UUID 録録録録
        /// </summary>
        /// <param name="reportMode"></param>
        public void ClearDirectory(ReportMode reportMode)
        {
            autoGenerateReport[(int)reportMode].LoggingDirs.Clear();
        }


        /// <summary>
        /// 録録CSV 録UUID 録録録録
        /// </summary>
        /// <param name="reportMode"></param>
        /// <param name="loggingConfiguration"></param>
        public void CopyDirectory(ReportMode reportMode, BRILAVEL.GENNECT.Communication.XLogging.ProductIoManager.LoggingConfiguration loggingConfiguration)
        {
            List<string> loggingDir = null;
            switch (reportMode) {
                case ReportMode.Day:
                    loggingDir = loggingConfiguration.AutoGenerateReportSetting.LoggingDirs;
                    break;
                case ReportMode.Weekly:
                    loggingDir = loggingConfiguration.AutoGenerateReportWeeklySetting.LoggingDirs;
                    break;
                case ReportMode.Monthly:
                    loggingDir = loggingConfiguration.AutoGenerateReportMonthlySetting.LoggingDirs;
                    break;
            }
            // The configuration's list is emptied and refilled in place, so anything else holding
            // that list sees the new contents.
            loggingDir.Clear();
            loggingDir.AddRange(autoGenerateReport[(int)reportMode].LoggingDirs);
        }


        /// <summary>
        /// 録録CSV 録UUID 録録録録
        /// </summary>
        /// <param name="reportMode"></param>
        /// <param name="time"></param>
        /// <param name="lastData"></param>
        public bool IsPeriod(ReportMode reportMode, DateTime time, bool lastData)
        {
            bool result = false;

            // A disabled mode never ends a period, even when lastData is true.
            if (!autoGenerateReport[(int)reportMode].IsEnabled) {
                return result;
            }

            switch (reportMode) {
                case ReportMode.Day:
                    result = true;
                    break;
                case ReportMode.Weekly:
                    // A week ends the day before its start day. startWeek is reduced by 1, wraps
                    // from -1 to 6, and is compared to DayOfWeek, where Sunday is 0. So startWeek
                    // 1 ends weeks on Sunday and startWeek 0 ends them on Saturday.
                    int week = startWeek - 1;
                    if (week < 0) {
                        week = 6;
                    }
                    if (week == (int)time.DayOfWeek) {
                        result = true;
                    }
                    break;
                case ReportMode.Monthly:
                    // A month ends the day before startDay, or on its last day when startDay is 1
                    // or is larger than the month. For startDay 31 in a 28-day February the period
                    // ends on the 28th; for startDay 15 it ends on the 14th.
                    int monthDay = DateTime.DaysInMonth(time.Year, time.Month);
                    if (startDay > monthDay) {
                        if (time.Day == monthDay) {
                            result = true;
                        }
                    }
                    else if (startDay == 1) {
                        if (time.Day == monthDay) {
                            result = true;
                        }
                    }
                    else if ((startDay - 1) == time.Day) {
                        result = true;
                    }
                    break;
            }

            //録録録録録録録録録録録
            if (!result) {
                //録
                if (lastData) {
                    // For an enabled mode, the final data of a run closes the period even on a
                    // non-closing day.
                    result = true;
                }
            }
            return result;
        }


    }
}
