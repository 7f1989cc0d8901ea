/*
 * Converts recorded channel data into one or more CSV files, with options taken from an argument
 * dictionary, the auto-generate settings and the user settings. CSVOutput stores these options in
 * fields and builds one CSVObject cursor per channel. It then walks time forward: each call to
 * CSVOutputLine writes one row for the channels of the current group and moves the shared time to
 * the next pending sample. Output is split into groups of at most MAX_CH channels and into parts
 * of at most MAX_LINE rows. Every part repeats the header, channel information and statistics, and
 * analysis runs also get alarm sections appended to the last part. Parts are written under a
 * temporary GUID name and are then moved, copied or deleted, depending on success, cancellation
 * and the chosen save method. A time is carried as DateTime ticks plus a sub-millisecond remainder
 * in units of 100 ps, so the helpers only work after CSVOutput has set the shared fields.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using Newtonsoft.Json;
using OxyPlot;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;


namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Instance state is set during CSVOutput and read by the private helpers, so each export uses
    /// one call on an instance; fields such as rangeStart keep their values between calls.
    /// </summary>
    public class ChannelCSVOutput
	{
		/// <summary>
		/// Data rows per part file; header, information and statistics lines are not counted,
		/// because only lineNo decides when a new part starts.
		/// </summary>
		private readonly long MAX_LINE = 1000000;
		/// <summary>
		/// Channels per group; each group gets its own run of part files, so 15,000 channels fit
		/// one group and 15,001 make two.
		/// </summary>
		private readonly int MAX_CH = 15000;
		/// <summary>
		/// Number of channel groups, computed as a ceiling division in CSVOutput; values other than
		/// 1 switch naming, the header splitting number and the progress formula to the multi-group
		/// forms.
		/// </summary>
		private int fileChSaparateMax = 1;
		/// <summary>
		/// One-based number of the group being written; CSVOutputLine and the channel information
		/// and statistics writers use it to pick the window of channels from (n-1)*MAX_CH up to the
		/// smaller of n*MAX_CH and the channel count.
		/// </summary>
		private int fileChSeparateNo = 0;
		/// <summary>
		/// Mantissa digits for the "E" number formats, replaced by the DecimalDigits setting on
		/// every call.
		/// </summary>
		private int decimalPointNumberCsv = 5;
		private bool[] intervalMode = new bool[] { true, true };
		/// <summary>
		/// Range bounds in DateTime ticks; -1 stays in place when the caller gives no range, which
		/// lets CSVOutput take the range from the channels.
		/// </summary>
		private long rangeStart = -1;
		private long rangeStop = -1;
		private string comment = string.Empty; 
		private string title = string.Empty;
		private string type = "timeseries";
		private const string DATE_FORMAT = "yyyy-MM-dd HH:mm:ss";
		/// <summary>
		/// Ticks per second (a tick is 100 ns), used to turn interval seconds into ticks and ticks
		/// back into seconds.
		/// </summary>
		private const double TICK_COUNT = 10000000.0;
		/// <summary>
		/// Alarm events per channel id, sorted by AlarmTime; a channel gets an entry only when its
		/// event file holds at least one AlarmEvent.
		/// </summary>
		private Dictionary<string, List<BRILAVEL.GENNECT.One.TimeSeries.Model.EventBase>> analysisEvents = new Dictionary<string, List<BRILAVEL.GENNECT.One.TimeSeries.Model.EventBase>>();
        private bool isLogging = false;
        private GennectOneCommonUserSetting gennectOneCommonUserSetting;
		/// <summary>
		/// Column separator, replaced by the user's CsvSeparator when that setting exists.
		/// </summary>
		private string spr = ",";
		/// <summary>
		/// Format provider passed to every string.Format of numbers, chosen by the user's decimal
		/// mark so numbers come out with "," or ".".
		/// </summary>
		private TimeSeriesFormatter csvFormatter = TimeSeriesFormatter.Default;
        /// <summary>
        /// Sub-millisecond remainders of the range bounds in units of 100 ps (0 to 9,999,999); a
        /// full time is ticks plus remainder / 1e10 seconds.
        /// </summary>
        private long rangeStart_100ps_999999900ps;
        private long rangeStop_100ps_999999900ps;
        /// <summary>
        /// Smallest sampling interval among all channels in seconds; values under 0.001 switch
        /// progress, row time text and the axis mode to the sub-millisecond paths.
        /// </summary>
        private double intervalMinDouble;
        /// <summary>
        /// The same smallest interval rounded to ticks, written as the Interval entry of the
        /// logging header.
        /// </summary>
        private long intervalMin;
        private BRILAVEL.GENNECT.One.TimeSeries.Common.Constant.AxisMode axisMode;
        private BRILAVEL.GENNECT.One.TimeSeries.Common.Constant.AxisRelativeMode axisRelativeMode;
        private BRILAVEL.GENNECT.One.TimeSeries.Common.Constant.TimeRelativeZeroPos axisRelativeZeroPos;
        private CsvChNameType axisCsvChName;
        private Communication.AutoGenerateCsv autoGenerateCsv;
        private CommonHeader commonHeader;

        /// <summary>
        /// Returns true when all parts were written and renamed; on any caught exception it returns
        /// false with the exception text in errMsg. The keys "autoGenerateCsv" and "channelList"
        /// are required; every other key is optional and keeps its default when absent.
        /// </summary>
        public bool CSVOutput(Dictionary<string, object> args, out string errMsg)
		{
			// Both required entries are read with "as", so a value of another type becomes null
			// and fails at its first use.
			this.autoGenerateCsv = args["autoGenerateCsv"] as Communication.AutoGenerateCsv;
			List<ChannelMetaData> channelList = args["channelList"] as List<ChannelMetaData>;
			bool result = true;
			StreamWriter streamWriter = null;
			List<string> csvFiles = new List<string>();
			string path = this.autoGenerateCsv.TargetDir;
			// All parts are first written under this GUID name in TargetDir and only later moved
			// to the final name, so the final names are never written to while rows are still
			// being produced.
			string tempName = Guid.NewGuid().ToString();
			string csvPath = Path.Combine(this.autoGenerateCsv.TargetDir, tempName) + ".csv";
			// Base path for part names, the GUID without extension in TargetDir; the suffixes
			// "_NNNN" or "_GGG_NNNN" are appended to it.
			string path2 = Path.Combine(path, Path.GetFileNameWithoutExtension(csvPath));
			string extension = Path.GetExtension(csvPath);
			errMsg = string.Empty;
			long lineNo = 0L;
			int splitNo = 0;
			string[] timeFormat = new string[2];
			List<CSVObject> csvObjects = new List<CSVObject>();
			BackgroundWorker backgroundWorker = null;
            // The settings are read again on each call; the separator and decimal mark fall back
            // to "," and "." when the setting or its Common section is null.
            this.gennectOneCommonUserSetting = GennectOneCommonUserSetting.LoadSetting();
			this.spr = gennectOneCommonUserSetting?.Common?.CsvSeparator != null ? this.gennectOneCommonUserSetting?.Common?.CsvSeparator : ",";
			string decimalPoint = this.gennectOneCommonUserSetting?.Common?.CsvDecimal != null ? this.gennectOneCommonUserSetting?.Common?.CsvDecimal : ".";
			// A decimal mark of "," selects the comma formatter; any other value, including the
			// "." default, selects the period formatter.
			this.csvFormatter = decimalPoint == ","
				? (TimeSeriesFormatter.CsvDecimalComma)
				: (TimeSeriesFormatter.CsvDecimalPeriod);

            this.isLogging = this.autoGenerateCsv.IsLogging;
			this.axisMode = (AxisMode)this.autoGenerateCsv.TimeFormat;

			// Absolute rows only resolve to whole milliseconds through their "fff" column, so when
			// any channel samples faster than 1 ms the relative axis, which can print down to 100
			// ps, is used regardless of the setting.
			if (GetIntervalMinDouble(channelList) < 0.001)
			{
				this.axisMode = AxisMode.Relative;
			}

			this.axisRelativeMode = (AxisRelativeMode)this.autoGenerateCsv.TimeRelativeFormat;
			this.axisRelativeZeroPos = (TimeRelativeZeroPos)this.autoGenerateCsv.TimeRelativeZeroPos;
			this.axisCsvChName = (CsvChNameType)this.autoGenerateCsv.CsvChName;

			bool isRangeStart = false;
			string status = string.Empty;
			int completed = 0;
			int total = 0;
			string parsing = string.Empty;
			string saving = string.Empty;
			bool complement = false;
			// Optional values are unboxed with casts, so each must be stored with its exact type;
			// for example an int stored under "rangeStart" throws InvalidCastException when
			// unboxed as long.
			if (args.ContainsKey("Complement"))
			{
				complement = (bool)args["Complement"];
			}
			// Thinning factor: each cursor steps IntervalCount samples per read, and a value of 1
			// appears as "None" in the header.
			int intervalCount = 1;
			if (args.ContainsKey("intervalCount"))
			{
				intervalCount = (int)args["intervalCount"];
			}

			// The presence of the key alone sets isRangeStart, so a negative rangeStart given by
			// the caller is kept and is not replaced by the channel range.
			if (args.ContainsKey("rangeStart"))
			{
				this.rangeStart = (long)args["rangeStart"];
				isRangeStart = true;
			}

			if (args.ContainsKey("rangeStop"))
			{
				this.rangeStop = (long)args["rangeStop"];
			}

			if (args.ContainsKey("rangeStart_100ps_999999900ps"))
			{
				this.rangeStart_100ps_999999900ps = (long)args["rangeStart_100ps_999999900ps"];
			}

			if (args.ContainsKey("rangeStop_100ps_999999900ps"))
			{
				this.rangeStop_100ps_999999900ps = (long)args["rangeStop_100ps_999999900ps"];
			}

			if (args.ContainsKey("comment"))
			{
				this.comment = args["comment"] as string;
			}

			if (args.ContainsKey("title"))
			{
				this.title = args["title"] as string;
			}

            if (args.ContainsKey("type"))
            {
                this.type = args["type"] as string;
            }

            if (args.ContainsKey("commonHeader"))
            {
                this.commonHeader = args["commonHeader"] as CommonHeader;
            }

			this.decimalPointNumberCsv = this.autoGenerateCsv.DecimalDigits;

            // Progress reporting and cancellation only happen when a BackgroundWorker is passed.
            if (args.ContainsKey("backgroundWorker"))
			{
				backgroundWorker = (args["backgroundWorker"] as BackgroundWorker);
			}

			// status is a format string filled with completed and total, and saving is appended
			// after a space to build the progress text.
			if (args.ContainsKey("status"))
			{
				status = (string)args["status"];
			}
			if (args.ContainsKey("completed"))
			{
				completed = (int)args["completed"];
			}
			if (args.ContainsKey("total"))
			{
				total = (int)args["total"];
			}
			if (args.ContainsKey("parsing"))
			{
				parsing = (string)args["parsing"];
			}
			if (args.ContainsKey("saving"))
			{
				saving = (string)args["saving"];
			}

			// With no caller range, the range becomes the earliest start and latest stop over all
			// channels, both tick and sub-millisecond parts.
			if (this.rangeStart < 0L)
			{
				if (isRangeStart == false)
				{
					this.GetTimeRange(channelList, out this.rangeStart, out this.rangeStop, out rangeStart_100ps_999999900ps, out rangeStop_100ps_999999900ps);
				}
			}

            this.intervalMin = GetIntervalMin(channelList);
            this.intervalMinDouble = GetIntervalMinDouble(channelList);
            // timeFormat holds the two row-time formats: date-time and milliseconds for the
            // absolute axis, or a TimeSpan format and unit text for the relative axis.
            if (this.axisMode == Common.Constant.AxisMode.Absolute)
            {
                timeFormat[0] = "yyyy-MM-dd HH:mm:ss";
                timeFormat[1] = "fff";
            }
            else
            {
                // rangeStop is read as a duration in ticks here so that GetTimeIncFormat picks the
                // largest unit the row times can reach, for example "h\hm\ms\.fff" when the stop
                // lies 2 hours out.
                TimeSpan timeSpan = new TimeSpan(rangeStop);
                timeFormat[0] = this.GetTimeIncFormat(timeSpan, out timeFormat[1]);
            }

            // csvObjects keeps the same index order as channelList, so channel index m and cursor
            // index m refer to the same channel everywhere below.
            for (int i = 0; i < channelList.Count; i++)
			{
				csvObjects.Add(new CSVObject
				{
					Time = GetStartTime(channelList[i]),
					IntervalCount = intervalCount,
					Value = double.NaN,
					Value_Max = double.NaN,
					Value_Min = double.NaN,
					MetaData = channelList[i],
					Time_100ps_999999900ps = rangeStart_100ps_999999900ps,
					Csv_Count = 0,
                    Time_Top = GetStartTime(channelList[i]),
                    Time_Top_100ps_999999900ps = rangeStart_100ps_999999900ps


                });
                // The event file sits in the same directory as the channel's data file; a channel
                // without one gets no alarm entry.
                string eventFile = Path.Combine(Path.GetDirectoryName(channelList[i].ChannelDataFile), Common.Constant.ChannelEventFileName);
				if (File.Exists(eventFile))
				{
					string s = string.Empty;
					using (StreamReader streamReader = new StreamReader(eventFile, Encoding.UTF8))
					{
						s = streamReader.ReadToEnd();
					}
					// The converters take "type" as the discriminator property, so the JSON can
					// hold mixed EventBase subclasses.
					var customJsonConverters = new List<JsonConverter>
					{
						new JsonNetEventBaseConverter("type"),
						new JsonNetAnalysisConditionConverter("type"),
						new JsonNetAlarmConditionConverter("type"),
					};
					
					var eventList = JsonNetSerializer.Deserialize<List<EventBase>>(s, customJsonConverters);
					if (eventList != null && eventList.Count != 0)
					{
						// 解析イベントのみにする。
						List<EventBase> alarmEvents = new List<EventBase>();
						// Only the exact type AlarmEvent is kept; subclasses of AlarmEvent and all
						// other event types are dropped.
						foreach (EventBase eventBase in eventList)
						{
							if (eventBase.GetType() == typeof(AlarmEvent))
							{
								alarmEvents.Add(eventBase);
							}
						}
						// AlarmTimeでソートする。
						if (alarmEvents.Count != 0)
						{
							// The order comes from string.Compare on the AlarmTime texts, so
							// events are ordered by how their timestamps sort as text.
							alarmEvents.Sort((EventBase a, EventBase b) =>
							{
								return string.Compare(((a as AlarmEvent).Condition as AlarmCondition).AlarmTime, ((b as AlarmEvent).Condition as AlarmCondition).AlarmTime);
							});
							this.analysisEvents[channelList[i]._Id] = alarmEvents;
						}
					}
				}
			}

			try
			{
				// The group counter is reset here because the field survives from any earlier call
				// on the same instance.
				this.fileChSeparateNo = 0;
				if (channelList.Count == 0)
				{
					this.fileChSaparateMax = 1;
				}
				else
				{
					// Ceiling division: 30,001 channels give (30,000 / 15,000) + 1 = 3 groups.
					this.fileChSaparateMax = (channelList.Count - 1) / this.MAX_CH + 1;
				}

				// Each group runs its own pass over the whole time range. The cursors are not
				// reset between groups, which works because a group reads and advances only its
				// own window of csvObjects.
				for (int j = 0; j < this.fileChSaparateMax; j++)
				{
					this.fileChSeparateNo++;
					// Row and part numbering restart for each group, so every group's parts are
					// numbered from 1.
					lineNo = 0L;
					splitNo = 0;
					long time = this.rangeStart;
					long fileLineCount = 0L;
                    long span = rangeStop - rangeStart;
					int progress = 0;
					long time_100ps_999999900ps = rangeStart_100ps_999999900ps;
					long span_100ps_999999900ps = rangeStop_100ps_999999900ps - rangeStart_100ps_999999900ps;
					// Borrow when the stop remainder is below the start remainder: start 5 ms +
					// 8,000,000 and stop 9 ms + 2,000,000 give 30,000 ticks and 4,000,000, which
					// is 3.4 ms, the true gap between 5.8 ms and 9.2 ms.
					if (rangeStop_100ps_999999900ps < rangeStart_100ps_999999900ps)
					{
						span -= 10000;
						span_100ps_999999900ps += 10000000;
					}

					// A time is two parts: ticks, and a sub-millisecond remainder in 100 ps units.
					// The loop runs while the current time is before the stop time, comparing
					// ticks first and then the sub-field. CSVOutputLine moves time and
					// time_100ps_999999900ps forward to the next pending sample time, and sets
					// time to long.MaxValue once every channel in the group is exhausted, which
					// ends the loop.
					while (time < rangeStop || (time == rangeStop && time_100ps_999999900ps <= rangeStop_100ps_999999900ps + 1))
					{
						// Cancellation is checked before every row, and a pending cancel leaves
						// the loop with the current part partly written; those parts are deleted
						// further down.
						if (backgroundWorker != null)
						{
							if (backgroundWorker.CancellationPending)
							{
								break;
							}
							int percent = 0;
							if (intervalMinDouble < 0.001)
							{
								// Times are converted to whole 100 ps units for the
								// sub-millisecond range: a tick is 1,000 such units, so 1 ms =
								// 10,000 ticks becomes 10,000,000, and the remainder is added on
								// top.
								long span_100ps = span * 10000000 / 10000 + span_100ps_999999900ps;
								long time_100ps = time * 10000000 / 10000 + time_100ps_999999900ps;
								long nRangStart_100ns = rangeStart * 10000000 / 10000 + rangeStart_100ps_999999900ps;
								if (span_100ps == 0)
								{
									percent = 100;
								}
								else
								{
									if (this.fileChSaparateMax != 1)
									{
										// With several groups the bar covers all groups in turn:
										// with two groups and the second group halfway, (0.5*span
										// + span) * 100 / (2*span) = 75.
										percent = (int)((time_100ps - nRangStart_100ns + span_100ps * (this.fileChSeparateNo - 1)) * 100 / (span_100ps * this.fileChSaparateMax));
									}
									else
									{
										percent = (int)((time_100ps - nRangStart_100ns) * 100 / (span_100ps));
									}
									// The percentage is clamped because the loop also runs for
									// times slightly past rangeStop (the +1 on the remainder
									// allows that).
									if (percent > 100)
									{
										percent = 100;
									}
								}
							}
							else
							{
								if (span == 0)
								{
									percent = 100;
								}
								else
								{
									if (this.fileChSaparateMax != 1)
									{
										percent = (int)((time - rangeStart + span * (this.fileChSeparateNo - 1)) * 100 / (span * this.fileChSaparateMax));
									}
									else
									{
										percent = (int)((time - rangeStart) * 100 / (span));
									}
									if (percent > 100)
									{
										percent = 100;
									}
								}
							}

							// A report is made only when the whole-number percent changes, so each
							// group reports at most about 101 times.
							if (percent != progress)
							{
								progress = percent;
								if (status != string.Empty)
								{
									string progressText = string.Format(status, completed, total);
									progressText = progressText + " " + saving;
									backgroundWorker.ReportProgress(progress, progressText);
								}
								else
								{
									backgroundWorker.ReportProgress(progress);
								}
							}
						}

						// A new file is started every MAX_LINE data rows, and also before the
						// first row because lineNo starts at 0. Each file repeats the header, channel
						// information, statistics and column titles, so every part can be read on
						// its own.
						if (lineNo % MAX_LINE == 0)
						{
							splitNo++;
							fileLineCount = 0L;
							if (streamWriter != null)
							{
								streamWriter.Close();
								streamWriter = null;
							}

							// Part names: one group gives "<guid>_0003.csv"; several groups give
							// "<guid>_002_0003.csv" for group 2, part 3. When a name already
							// exists, a further "_0001" to "_9999" suffix is tried until a free
							// one is found.
							string partFile = string.Empty;
							if (this.fileChSaparateMax != 1)
							{
								partFile = string.Format("{0}_{1:000}_{2:0000}", path2, this.fileChSeparateNo, splitNo) + extension;
								if (File.Exists(partFile))
								{
									for (int k = 1; k <= 9999; k++)
									{
										partFile = string.Format("{0}_{1:000}_{2:0000}_{3:0000}", path2, this.fileChSeparateNo, splitNo, k) + extension;
										if (!File.Exists(partFile))
										{
											break;
										}
									}
								}
							}
							else
							{
								partFile = string.Format("{0}_{1:0000}", path2, splitNo) + extension;
								if (File.Exists(partFile))
								{
									for (int l = 1; l <= 9999; l++)
									{
										partFile = string.Format("{0}_{1:0000}_{2:0000}", path2, splitNo, l) + extension;
										if (!File.Exists(partFile))
										{
											break;
										}
									}
								}
							}
							// The first part of a single-group export is written to "<guid>.csv"
							// itself, so later renaming works from the names in csvFiles, not from
							// a numbering pattern.
							if (splitNo == 1 && this.fileChSaparateMax == 1)
							{
								partFile = csvPath;
							}

							// The encoding argument true writes a UTF-8 byte order mark, and
							// append=false overwrites any file at that name.
							streamWriter = new StreamWriter(partFile, false, new UTF8Encoding(true));
							// csvFiles keeps every part in creation order; the rename, copy and
							// delete steps at the end work only from this list.
							csvFiles.Add(partFile);
							this.CsvOutputHeader(streamWriter, splitNo, intervalCount, this.fileChSaparateMax, this.fileChSeparateNo);
							this.CsvOutputChannelInformation(streamWriter, channelList);
							this.CsvOutputChannelStatistics(streamWriter, channelList);
							streamWriter.WriteLine();
							streamWriter.WriteLine("#Data List");
							streamWriter.WriteLine();
							// The column titles must match the row layout of CSVOutputLine.
							// Absolute logging type A has four time columns, other absolute rows
							// have No./Time/ms, and relative rows have No./Time plus an untitled
							// unit column, which the trailing separator creates.
							if (this.axisMode == AxisMode.Absolute)
							{
								if (isLogging && this.gennectOneCommonUserSetting.Logging.CsvFormat == GennectOneCommonUserSetting.CsvType.TypeA)
								{
									streamWriter.Write("No." + this.spr + "Date" + this.spr + "Time" + this.spr + "DateTime");
								}
								else
								{
									streamWriter.Write("No." + this.spr + "Time" + this.spr + "ms");
								}
							}
							else
							{
								streamWriter.Write("No." + this.spr + "Time" + this.spr);
							}
							// Only the current group's channels get columns, but titles use the
							// global number m + 1, so group 2 starts at CH15001.
							int firstCh = (this.fileChSeparateNo - 1) * this.MAX_CH;
							int endCh = Math.Min((this.fileChSeparateNo - 1 + 1) * this.MAX_CH, channelList.Count);
							for (int m = firstCh; m < endCh; m++)
							{
								// Logging type A titles show the unit without prefix, matching the
								// data values, which that mode formats without a prefix.
								if (isLogging && this.gennectOneCommonUserSetting.Logging.CsvFormat == GennectOneCommonUserSetting.CsvType.TypeA)
								{
									if (this.axisCsvChName == CsvChNameType.InsNameWithUnit)
									{
										streamWriter.Write(this.spr + channelList[m]._Name + "(" + channelList[m]._Value._Unit + ")-" + channelList[m]._Instrument._Name);
									}
									else if (this.axisCsvChName == CsvChNameType.Name)
									{
										streamWriter.Write(this.spr + channelList[m]._Name + "(" + channelList[m]._Value._Unit + ")");
									}
									else
									{
										streamWriter.Write(string.Format("{0}CH{1}({2})", this.spr, m + 1, channelList[m]._Value._Unit));
									}
								}
								else if (channelList[m]._PlotType == "LINE_AREA" || channelList[m]._PlotType == "STEP_AREA_LOG" || channelList[m]._PlotType == "STEP_AREA_ANA")
								{
									if (this.axisCsvChName == CsvChNameType.InsNameWithUnit)
									{
										streamWriter.Write(string.Concat(new object[]
										{
										this.spr,
										channelList[m]._Name,
										" Max(",
										channelList[m]._Value._UnitPrefix,
										channelList[m]._Value._Unit,
										")-",
										channelList[m]._Instrument._Name
										}));
									}
									else if (this.axisCsvChName == CsvChNameType.Name)
									{
										streamWriter.Write(string.Concat(new object[]
										{
										this.spr,
										channelList[m]._Name,
										" Max(",
										channelList[m]._Value._UnitPrefix,
										channelList[m]._Value._Unit,
										")"
										}));
									}
									else
									{
										streamWriter.Write(string.Format("{0}CH{1} Max({2})", this.spr, m + 1, channelList[m]._Value._UnitPrefix + channelList[m]._Value._Unit));
									}
									if (this.axisCsvChName == CsvChNameType.InsNameWithUnit)
									{
										streamWriter.Write(string.Concat(new object[]
										{
										this.spr,
										channelList[m]._Name,
										" Min(",
										channelList[m]._Value._UnitPrefix,
										channelList[m]._Value._Unit,
										")-",
										channelList[m]._Instrument._Name
										}));
									}
									else if (this.axisCsvChName == CsvChNameType.Name)
									{
										streamWriter.Write(string.Concat(new object[]
										{
										this.spr,
										channelList[m]._Name,
										" Min(",
										channelList[m]._Value._UnitPrefix,
										channelList[m]._Value._Unit,
										")"
										}));
									}
									else
									{
										streamWriter.Write(string.Format("{0}CH{1} Min({2})", this.spr, m + 1, channelList[m]._Value._UnitPrefix + channelList[m]._Value._Unit));
									}
								}
								else if (this.axisCsvChName == CsvChNameType.InsNameWithUnit)
								{
									streamWriter.Write(string.Concat(new object[]
									{
									this.spr,
									channelList[m]._Name,
									"(",
									channelList[m]._Value._UnitPrefix,
									channelList[m]._Value._Unit,
									")-",
									channelList[m]._Instrument._Name
									}));
								}
								else if (this.axisCsvChName == CsvChNameType.Name)
								{
									streamWriter.Write(string.Concat(new object[]
									{
									this.spr,
									channelList[m]._Name,
									"(",
									channelList[m]._Value._UnitPrefix,
									channelList[m]._Value._Unit,
									")"
									}));
								}
								else
								{
									streamWriter.Write(string.Format("{0}CH{1}({2})", this.spr, m + 1, channelList[m]._Value._UnitPrefix + channelList[m]._Value._Unit));
								}
							}
							streamWriter.WriteLine();
						}

						// lineNo counts only rows actually written, so MAX_LINE limits data rows
						// per part. CSVOutputLine returns false only after setting time to
						// long.MaxValue, which also ends the while loop.
						if (this.CSVOutputLine(streamWriter, lineNo, ref time, ref time_100ps_999999900ps, timeFormat, complement, csvObjects))
						{
							lineNo += 1L;
							fileLineCount += 1L;
						}
					}
					// The last report of a group is 100 on normal completion and 0 when cancelled.
					if (backgroundWorker != null)
					{
						if (!backgroundWorker.CancellationPending)
						{
							backgroundWorker.ReportProgress(100);
						}
						else
						{
							backgroundWorker.ReportProgress(0);
						}
					}
				}
			}
			catch (Exception ex)
			{
				// Any exception while writing stops all groups, and the result false makes the
				// code below delete every part written so far.
				errMsg = ex.Message;
				result = false;
			}

			// For analysis runs the alarm sections are appended to the writer that is still open,
			// that is, to the last part of the last group.
			if (result && this.autoGenerateCsv.SystemType == Communication.AutoGenerateCsv.CallSystemType.Analysis)
			{
				try
				{
					this.AlarmInformation(streamWriter, channelList);
					this.AlarmCountStatistics(streamWriter, channelList);
					this.AlarmList(streamWriter, channelList);
				}
				catch (Exception ex)
				{
					errMsg = ex.Message;
					result = false;
				}
			}

			// The writer is closed before any move, copy or delete touches the parts.
			if (streamWriter != null)
			{
				streamWriter.Close();
				streamWriter = null;
			}

			// A cancel or failure deletes every part; delete errors are swallowed so the loop
			// continues with the rest.
			if ((backgroundWorker != null && backgroundWorker.CancellationPending) || result == false)
			{
				for (int n = 0; n < csvFiles.Count; n++)
				{
					try
					{
						File.Delete(csvFiles[n]);
					}
					catch
					{
					}
				}
			}
			else if (csvFiles.Count != 0)
			{
				bool postfixRename = false;
				// Set when the files will be renamed with a date or time postfix further down.
				// In that case the steps below must leave the temporary files in place for that
				// rename.
				if (autoGenerateCsv.TargetSaveMethod == Communication.AutoGenerateCsv.OutputSaveMethod.Overwrite && autoGenerateCsv.FileNamePostfix != Communication.AutoGenerateCsv.FileNamePostfixType.None)
				{
					postfixRename = true;
				}

				// Several parts of a single group are renamed to "<body>_0001.csv",
				// "<body>_0002.csv" and so on in creation order, so "<guid>.csv" becomes
				// "<body>_0001.csv" and no plain "<body>.csv" is produced.
				if (postfixRename == false && csvFiles.Count > 1 && this.fileChSaparateMax == 1)
				{
					try
					{
						// csvPath is rebuilt only to derive the new base name path2 from
						// FileNameBody.
						csvPath = Path.Combine(this.autoGenerateCsv.TargetDir, this.autoGenerateCsv.FileNameBody) + ".csv";
						path2 = Path.Combine(path, Path.GetFileNameWithoutExtension(csvPath));
						for (int fileIndex = 0; fileIndex < csvFiles.Count; fileIndex++)
						{
							string newFile = string.Format("{0}_{1:0000}", path2, fileIndex + 1) + extension;
							if (File.Exists(newFile))
							{
								for (int suffixNo = 1; suffixNo <= 9999; suffixNo++)
								{
									newFile = string.Format("{0}_{1:0000}_{2:0000}", path2, fileIndex + 1, suffixNo) + extension;
									if (!File.Exists(newFile))
									{
										break;
									}
								}
							}
							// A failed move ends the loop with result false; parts not yet moved
							// are removed by the final clean-up.
							File.Move(csvFiles[fileIndex], newFile);
						}
					}
					catch (Exception ex)
					{
						errMsg = ex.Message;
						result = false;
					}
				}
				else if (csvFiles.Count == 1)
				{
					// A single part goes to "<body>.csv" and overwrites any file there. With a
					// postfix rename pending, the copy still runs but its errors are ignored and
					// the temporary part is kept, because the postfix step below moves it.
					csvPath = Path.Combine(this.autoGenerateCsv.TargetDir, this.autoGenerateCsv.FileNameBody) + ".csv";

					try
					{
						// ファイルがマージないため移動ではなくコピー
						File.Copy(csvFiles[0], csvPath, true);
					}
					catch (Exception ex)
					{
						if(postfixRename == false)
						{
							errMsg = ex.Message;
							result = false;
						}
					}

					try
					{
						// Without a postfix rename the temporary part is no longer needed after
						// the copy.
						if(postfixRename == false)
						{
							File.Delete(csvFiles[0]);
						}
					}
					catch
					{
					}
				}
				else if (postfixRename == false && this.fileChSaparateMax != 1)
				{
					try
					{
						csvPath = Path.Combine(this.autoGenerateCsv.TargetDir, this.autoGenerateCsv.FileNameBody) + ".csv";
						path2 = Path.Combine(path, Path.GetFileNameWithoutExtension(csvPath));
						for (int fileIndex = 0; fileIndex < csvFiles.Count; fileIndex++)
						{
							string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(csvFiles[fileIndex]);
							fileNameWithoutExtension = fileNameWithoutExtension.Replace(tempName + "_", string.Empty);
							string[] nameParts = fileNameWithoutExtension.Split(new char[]
							{
							'_'
							});
							int groupNo = int.Parse(nameParts[0]);
							splitNo = int.Parse(nameParts[1]);
							string newFile = string.Format("{0}_{1:000}_{2:0000}", path2, groupNo, splitNo) + extension;
							if (File.Exists(newFile))
							{
								for (int suffixNo = 1; suffixNo <= 9999; suffixNo++)
								{
									newFile = string.Format("{0}_{1:000}_{2:0000}_{3:0000}", path2, groupNo, splitNo, suffixNo) + extension;
									if (!File.Exists(newFile))
									{
										break;
									}
								}
							}
							File.Move(csvFiles[fileIndex], newFile);
						}
					}
					catch (Exception ex)
					{
						errMsg = ex.Message;
						result = false;
					}
				}


				if (postfixRename == true)
                {
					// The date and time used in the postfix come from rangeStart, not from the
					// clock; FromBinary reads plain tick counts as an Unspecified DateTime.
					DateTime t = DateTime.FromBinary(this.rangeStart);
					try
					{
						for (int k = 0; k < csvFiles.Count; k++)
						{
							// The GUID in each temporary path is replaced by the body name, and
							// GetCSVFileName adds the postfix. "<guid>.csv" becomes
							// "<body>_yyyy-MM-dd.csv" and "<guid>_0002.csv" becomes
							// "<body>_0002_yyyy-MM-dd.csv", placed in TargetDir.
							path2 = csvFiles[k].Replace(tempName, this.autoGenerateCsv.FileNameBody);
							csvPath = this.GetCSVFileName(Path.GetFileNameWithoutExtension(path2), t);
							// When the postfixed name is taken, "_0001", "_0002" and so on are
							// appended until a free name is found; unlike the other loops this
							// search has no upper bound.
							if (File.Exists(csvPath))
							{
								string path3 = Path.GetDirectoryName(csvPath);
								string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(csvPath);
								string ext = Path.GetExtension(csvPath);
								splitNo = 1;
								do
								{
									csvPath = Path.Combine(path3, string.Format("{0}_{1:0000}", fileNameWithoutExtension, splitNo++)) + ext;
								}
								while (File.Exists(csvPath));
								File.Move(csvFiles[k], csvPath);
							}
							else
							{
								File.Move(csvFiles[k], csvPath);
							}
						}
					}
					catch (Exception ex)
                    {
						errMsg = ex.Message;
						result = false;
					}
				}

                // 不要ファイルの削除は必ず実施する
                try
                {
					for (int k = 0; k < csvFiles.Count; k++)
                    {
						// 重複を考慮して上書き保存するため,無くなっている可能性を考慮しチェックする。
						if (File.Exists(csvFiles[k]) == true)
                        {
							File.Delete(csvFiles[k]);
						}
					}
				}
                catch
                {
				}
			}
			return result;
		}

		/// <summary>
		/// Requires at least one channel, because element 0 seeds all four results. The start is
		/// the earliest by ticks, with ties broken by the smaller remainder; the stop is the
		/// latest, with ties broken by the larger remainder. Ticks and remainder always come from
		/// the same channel.
		/// </summary>
		private void GetTimeRange(List<ChannelMetaData> channelMetas, out long start, out long end, out long start_100ps_999999900ps, out long end_100ps_999999900ps)
		{
			start = channelMetas[0]._Time._Start;
			end = channelMetas[0]._Time._Stop;
			start_100ps_999999900ps = channelMetas[0]._Time._Start_100ps_999999900ps;
			end_100ps_999999900ps = channelMetas[0]._Time._Stop_100ps_999999900ps;
			for (int i = 1; i < channelMetas.Count; i++)
			{
				if (channelMetas[i]._Time._Start < start)
				{
					start = channelMetas[i]._Time._Start;
					start_100ps_999999900ps = channelMetas[i]._Time._Start_100ps_999999900ps;
				}
				// A tie-break within the same tick is needed because two channels can start in the
				// same millisecond but at different sub-millisecond offsets.
				if(channelMetas[i]._Time._Start == start)
                {
					if(channelMetas[i]._Time._Start_100ps_999999900ps < start_100ps_999999900ps)
                    {
						start = channelMetas[i]._Time._Start;
						start_100ps_999999900ps = channelMetas[i]._Time._Start_100ps_999999900ps;
					}
				}
				if (channelMetas[i]._Time._Stop > end)
				{
					end = channelMetas[i]._Time._Stop;
					end_100ps_999999900ps = channelMetas[i]._Time._Stop_100ps_999999900ps;
				}
				if (channelMetas[i]._Time._Stop == end)
                {
					if (channelMetas[i]._Time._Stop_100ps_999999900ps > end_100ps_999999900ps)
					{
						end = channelMetas[i]._Time._Stop;
						end_100ps_999999900ps = channelMetas[i]._Time._Stop_100ps_999999900ps;
					}
				}
			}
		}

		/// <summary>
		/// Requires at least one channel. The smallest interval is converted from seconds to ticks
		/// with rounding, so 0.001 s gives exactly 10,000 ticks even if the floating product is
		/// slightly off.
		/// </summary>
		private long GetIntervalMin(List<ChannelMetaData> channelMetas)
		{
			double minInterval = channelMetas[0]._Time._Interval._Interval;
			for (int i = 1; i < channelMetas.Count; i++)
			{
				if (channelMetas[i]._Time._Interval._Interval < minInterval)
				{
					minInterval = channelMetas[i]._Time._Interval._Interval;
				}
			}
			return (long)Math.Round(minInterval * TICK_COUNT);
		}

		/// <summary>
		/// The same minimum search as GetIntervalMin, kept in seconds so that intervals below one
		/// tick (under 100 ns) do not collapse to 0.
		/// </summary>
		private double GetIntervalMinDouble(List<ChannelMetaData> channelMetas)
		{
			double minInterval = channelMetas[0]._Time._Interval._Interval;
			for (int i = 1; i < channelMetas.Count; i++)
			{
				if (channelMetas[i]._Time._Interval._Interval < minInterval)
				{
					minInterval = channelMetas[i]._Time._Interval._Interval;
				}
			}
			return minInterval;
		}

		/// <summary>
		/// Absolute axis: a cursor starts at its channel's own start, but never before the range
		/// start. Relative axis: zero is the channel start, or with zero position Start and a start
		/// trigger, the trigger sample, so the first sample lies before zero.
		/// </summary>
		private long GetStartTime(ChannelMetaData channelMetaData)
		{
			if (this.axisMode == AxisMode.Absolute)
			{
				return Math.Max(this.rangeStart, channelMetaData._Time._Start);
			}
			long startTime = 0L;
			bool isStart = this.axisRelativeZeroPos == Common.Constant.TimeRelativeZeroPos.Start;
			if (channelMetaData._Time._Trigger._IsStart && isStart)
			{
				// Pre-trigger offset: a trigger at sample 100 with a 0.01 s interval gives 100 *
				// 0.01 * 10,000,000 = 10,000,000 ticks, so the cursor starts at -1 s.
				long preTriggerTicks = (long)(channelMetaData._Time._Trigger._Start * channelMetaData._Time._Interval._Interval * TICK_COUNT);
				startTime -= preTriggerTicks;
			}

			// The start is clamped to rangeStart on both axes, so a caller's range start cuts off
			// earlier samples.
			return Math.Max(this.rangeStart, startTime);
		}

		/// <summary>
		/// Writes at most one data row for the current channel group and moves time to the next
		/// pending sample of any cursor. Returns true after writing, and false once every cursor in
		/// the group is exhausted, with time left at long.MaxValue so the caller's loop stops.
		/// </summary>
		private bool CSVOutputLine(StreamWriter streamWriter, long lineNo, ref long time, ref long time_100ps_999999900ps, string[] timeFormat, bool complement, List<CSVObject> csvObjects)
		{
			bool hasValue = false;
			string valueText;
			long t;
			long t_100ns_9999900ns;

			ChannelMetaData channelMetaData = csvObjects[0].MetaData;
			// A pass in which no channel yields a value writes nothing and the loop repeats at the
			// next time, so times with only empty cells are skipped and lineNo does not advance.
			do
			{
				valueText = string.Empty;
				// t keeps the time this row is built for, because time itself is moved to the next
				// pending sample before the row is written.
				t = time;
                t_100ns_9999900ns = time_100ps_999999900ps;
				int firstCh = (this.fileChSeparateNo - 1) * this.MAX_CH;
				int endCh = Math.Min((this.fileChSeparateNo - 1 + 1) * this.MAX_CH, csvObjects.Count);
				for (int i = firstCh; i < endCh; i++)
				{
					double value = double.NaN;
					double valueMax = double.NaN;
					double valueMin = double.NaN;
					CSVObject csvObject = csvObjects[i];
					channelMetaData = csvObjects[i].MetaData;
					// A cursor matches only when both its ticks and its remainder equal the row
					// time; UpdateValue then reads that sample and moves the cursor to its next
					// sample time.
					if (csvObject.IsValidateTime(this.axisMode, time, t_100ns_9999900ns, this.axisRelativeZeroPos))
					{
						csvObject.UpdateValue(this.axisMode, this.axisRelativeZeroPos);
						if (channelMetaData._PlotType == "LINE_AREA" || channelMetaData._PlotType == "STEP_AREA_LOG" || channelMetaData._PlotType == "STEP_AREA_ANA")
						{
							if (csvObject.IsValidateValue_Max() && csvObject.IsValidateValue_Min())
							{
								valueMax = csvObject.Value_Max;
								valueMin = csvObject.Value_Min;
								hasValue = true;
							}
						}
						else if (csvObject.IsValidateValue())
						{
							value = csvObject.Value;
							hasValue = true;
						}
					}
					else if (complement)
					{
						if (channelMetaData._PlotType == "LINE_AREA" || channelMetaData._PlotType == "STEP_AREA_LOG" || channelMetaData._PlotType == "STEP_AREA_ANA")
						{
							if (csvObject.IsValidateValue_Max() && csvObject.IsValidateValue_Min())
							{
								valueMax = csvObject.Value_Max;
								valueMin = csvObject.Value_Min;
								hasValue = true;
							}
						}
						else if (csvObject.IsValidateValue())
						{
							value = csvObject.Value;
							hasValue = true;
						}
					}

					// Area channels fill two cells, Max then Min, and each is left empty on its
					// own when NaN.
					if (channelMetaData._PlotType == "LINE_AREA" || channelMetaData._PlotType == "STEP_AREA_LOG" || channelMetaData._PlotType == "STEP_AREA_ANA")
					{
						if (double.IsNaN(valueMax))
						{
							valueText += this.spr;
						}
						else if (csvObject.MetaData.SpecialPlotValues.ContainsKey(valueMax.ToString("G", CultureInfo.InvariantCulture)))
						{
							valueText = valueText + this.spr + csvObject.MetaData.SpecialPlotValues[valueMax.ToString("G", CultureInfo.InvariantCulture)];
						}
						else if (isLogging)
						{
							// Logging output uses a plain "E" format with the configured digits.
							// Otherwise the channel's unit prefix is appended to the format
							// specifier, for example "E5" followed by the prefix, and csvFormatter
							// interprets that specifier.
							string format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, string.Empty) + "}";
							valueText += string.Format(this.csvFormatter, format, valueMax);
						}
						else
						{
							string format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, channelMetaData._Value._UnitPrefix) + "}";
							valueText += string.Format(this.csvFormatter, format, valueMax);
						}

						if (double.IsNaN(valueMin))
						{
							valueText += this.spr;
						}
						else if (csvObject.MetaData.SpecialPlotValues.ContainsKey(valueMin.ToString("G", CultureInfo.InvariantCulture)))
						{
							valueText += string.Format(this.spr + csvObject.MetaData.SpecialPlotValues[valueMin.ToString("G", CultureInfo.InvariantCulture)]);
						}
						else if (isLogging)
						{
							string format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, string.Empty) + "}";
							valueText += string.Format(this.csvFormatter, format, valueMin);
						}
						else
						{
							string format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, channelMetaData._Value._UnitPrefix) + "}";
							valueText += string.Format(this.csvFormatter, format, valueMin);
						}
					}
					else if (double.IsNaN(value))
					{
						valueText += this.spr;
					}
					else if (csvObject.MetaData.SpecialPlotValues.ContainsKey(value.ToString("G", CultureInfo.InvariantCulture)))
					{
						valueText = valueText + this.spr + csvObject.MetaData.SpecialPlotValues[value.ToString("G", CultureInfo.InvariantCulture)];
					}
					else if (isLogging)
					{
						string format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, string.Empty) + "}";
						valueText += string.Format(this.csvFormatter, format, value);
					}
					else
					{
						string format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, channelMetaData._Value._UnitPrefix) + "}";
						valueText += string.Format(this.csvFormatter, format, value);
					}
				}

				// The next row time is the smallest pending time over the group's cursors,
				// compared by ticks and then by remainder.
				int num6 = (this.fileChSeparateNo - 1) * this.MAX_CH;
				int num7 = Math.Min((this.fileChSeparateNo - 1 + 1) * this.MAX_CH, csvObjects.Count);
				// Starting from long.MaxValue means exhausted cursors, whose Time is
				// long.MaxValue, never win; if every cursor is exhausted, time stays at MaxValue.
				time = long.MaxValue;
				for (int j = num6; j < num7; j++)
				{
					if (csvObjects[j].Time < time)
					{
						time = csvObjects[j].Time;
						time_100ps_999999900ps = csvObjects[j].Time_100ps_999999900ps;
					}
					if(csvObjects[j].Time == time)
                    {
						if (csvObjects[j].Time_100ps_999999900ps < time_100ps_999999900ps)
						{
							time = csvObjects[j].Time;
							time_100ps_999999900ps = csvObjects[j].Time_100ps_999999900ps;
						}
					}
				}

				if (time == long.MaxValue)
				{
					return false;
				}
			}
			while (!hasValue);
			if (this.axisMode == AxisMode.Absolute)
			{
				if (isLogging && this.gennectOneCommonUserSetting.Logging.CsvFormat == GennectOneCommonUserSetting.CsvType.TypeA)
				{
					// Absolute times are tick counts, so FromBinary gives an Unspecified DateTime
					// for them.
					DateTime rowTime = DateTime.FromBinary(t);
					streamWriter.Write("{0}", lineNo + 1L);
					streamWriter.Write(this.spr + rowTime.ToString("yyyy-MM-dd"));
					streamWriter.Write(this.spr + rowTime.ToString("HH:mm:ss"));
					streamWriter.Write(this.spr + rowTime.ToString("yyyy-MM-dd HH:mm:ss"));
					streamWriter.WriteLine("{0}", valueText);
				}
				else
				{
					DateTime rowTime = DateTime.FromBinary(t);
					streamWriter.Write("{0}", lineNo + 1L);
					streamWriter.Write(this.spr + rowTime.ToString(timeFormat[0]));
					streamWriter.Write(this.spr + rowTime.ToString(timeFormat[1]));
					streamWriter.WriteLine("{0}", valueText);
				}
			}
			else
			{
				TimeSpan timeSpan = TimeSpan.FromTicks(t);
				streamWriter.Write("{0}", lineNo + 1L);
				// Time text in the "Min" relative mode: the sub-millisecond formatter when the
				// smallest interval is under 1 ms, otherwise the TimeSpan format chosen from the
				// range length plus its unit.
				if (this.axisRelativeMode == Common.Constant.AxisRelativeMode.Min)
				{
					double value = t / TICK_COUNT;
					string timeText = string.Empty;
					if (intervalMinDouble < 0.001)
					{
						// The remainder is in 100 ps units, so dividing by 1e10 gives seconds:
						// 5,000 becomes 0.0000005 s (500 ns).
						value += t_100ns_9999900ns / 10000000000.0;
						timeText = this.GetTimeValue_Relative_Auto_100ps_999999900ps(value, false);
					}
					else
					{
						// Custom TimeSpan formats do not print a negative sign, so "-" is added by
						// hand; -1.5 s with "s\.fff" becomes "-1.500" followed by the unit.
						timeText = ((!(timeSpan < TimeSpan.Zero)) ? string.Empty : "-") + timeSpan.ToString(timeFormat[0], CultureInfo.InvariantCulture) + timeFormat[1];
					}
					streamWriter.Write(this.spr + timeText);
					streamWriter.Write(this.spr + "");
				}
				else if (this.axisRelativeMode == Common.Constant.AxisRelativeMode.Interval)
				{
					double value = t / TICK_COUNT;
					if (intervalMinDouble < 0.001)
					{
						value += t_100ns_9999900ns / 10000000000.0;
					}

					// Adding half of 100 ps away from zero stops truncation from losing a whole
					// step. 0.03 s / 0.01 can come out just under 3 in floating point, but
					// 0.03000000005 / 0.01 truncates to 3.
					if (value >= 0.0)
					{
						value += 0.000000000050000000;
					}
					else
					{
						value -= 0.000000000050000000;
					}

					// The index is counted in steps of the smallest interval over all channels,
					// not the interval of any one channel.
					double minInterval = intervalMinDouble;
					double sampleIndex = value / minInterval;
					string indexText = string.Format("{0}", (long)sampleIndex);
					streamWriter.Write(this.spr + indexText);
					streamWriter.Write(this.spr + "");
				}
				else
				{
					double value = t / TICK_COUNT;
					string timeText = string.Empty;
					if (intervalMinDouble < 0.001)
					{
						value += t_100ns_9999900ns / 10000000000.0;
						timeText = this.GetTimeValue_Relative_Sec_100ps_999999900ps(value, false);
					}
					else
					{
						// Seconds with three decimals in invariant culture, so the decimal mark
						// here is always ".".
						timeText = value.ToString("F3", CultureInfo.InvariantCulture);
					}
					streamWriter.Write(this.spr + timeText);
					streamWriter.Write(this.spr + "s");
				}
				streamWriter.WriteLine("{0}", valueText);
			}
			return true;
		}

		/// <summary>
		/// Writes the "#key,=,"value"" block at the top of every part. Logging type A with a common
		/// header gets the instrument-style block; every other case gets the generic block.
		/// </summary>
		private void CsvOutputHeader(StreamWriter streamWriter, int splitNo, int intervalCount, int chSaparateMax, int chSeparateNo)
		{
			if (isLogging && this.gennectOneCommonUserSetting.Logging.CsvFormat == GennectOneCommonUserSetting.CsvType.TypeA && commonHeader != null)
			{
				streamWriter.WriteLine("#Type" + spr + "=" + spr + "\"logging\"");
				streamWriter.WriteLine("#Date" + spr + "=" + spr + "\"" + commonHeader.Datetime + "\"");

				// Lists are joined with the separator inside one quoted field, so each header line
				// keeps its three-cell key, "=", value layout.
				streamWriter.WriteLine("#Model No." + spr + "=" + spr + "\"" + string.Join(this.spr, commonHeader.Model) + "\"");
				// Each serial number is prefixed with "#" before joining.
				streamWriter.WriteLine("#Serial No." + spr + "=" + spr + "\"" + string.Join(spr, commonHeader.Serial.Select(s => string.Format("#{0}", s)).ToList()) + "\"");
				streamWriter.WriteLine("#Additional Info." + spr + "=" + spr + "\"" + string.Join(spr, commonHeader.Additional) + "\"");

				streamWriter.WriteLine("#Tag" + spr + "=" + spr + "\"" + string.Join(spr, commonHeader.Tag) + "\"");
				streamWriter.WriteLine("#Title" + spr + "=" + spr + "\"" + commonHeader.Title + "\"");
				streamWriter.WriteLine("#Comment" + spr + "=" + spr + "\"" + this.GetHeaderComment() + "\"");
				streamWriter.WriteLine();
				// Start and stop are plain tick counts turned into DateTime and printed to whole
				// seconds.
				streamWriter.WriteLine("#Start" + spr + "=" + spr + "\"" + new DateTime(this.rangeStart).ToString("yyyy-MM-dd HH:mm:ss") + "\"");
				streamWriter.WriteLine("#Stop" + spr + "=" + spr + "\"" + new DateTime(this.rangeStop).ToString("yyyy-MM-dd HH:mm:ss") + "\"");
				// The h, m and s fields are unpadded and drop days and fractions, so a 10,000-tick
				// (1 ms) interval prints "0:0:0".
				streamWriter.WriteLine("#Interval" + spr + "=" + spr + "\"" + new TimeSpan(intervalMin).ToString("h\\:m\\:s") + "\"");
				streamWriter.WriteLine();
			}
			else
			{
				DateTime now = DateTime.Now;
				string axisFormat = "Absolute";
				if (this.axisMode == AxisMode.Relative)
				{
					axisFormat = "Relative";
				}
				// Thinning shows "None" for 1, and otherwise the factor itself, for example "10".
				string thinning = (intervalCount == 1) ? "None" : intervalCount.ToString(CultureInfo.InvariantCulture);
				streamWriter.WriteLine("#Type" + spr + "=" + spr + "\"" + type + "\"");
				streamWriter.WriteLine("#Creation DateTime" + spr + "=" + spr + "\"" + now.ToString("yyyy-MM-dd HH:mm:ss") + "\"");
				streamWriter.WriteLine("#Time Axis Format" + spr + "=" + spr + "\"" + axisFormat + "\"");
				streamWriter.WriteLine("#Thining Number" + spr + "=" + spr + "\"" + thinning + "\"");
				// With several groups the splitting number is "group_part", for example "2_3";
				// otherwise it is just the part number.
				if (chSaparateMax != 1)
				{
					streamWriter.WriteLine(string.Format("#Splitting Number{0}={1}\"{2}_{3}\"", new object[]
					{
					spr,
					spr,
					chSeparateNo,
					splitNo,
					}));
				}
				else
				{
					streamWriter.WriteLine(string.Format("#Splitting Number{0}={1}\"{2}\"", new object[]
					{
					spr,
					spr,
					splitNo,
					}));
				}
				streamWriter.WriteLine("#Title" + spr + "=" + spr + "\"" + title + "\"");
				streamWriter.WriteLine("#Comment" + spr + "=" + spr + "\"" + GetHeaderComment() + "\"");
				streamWriter.WriteLine();
			}
		}


		/// <summary>
		/// Lists the current group's channels, numbered globally. Logging type A writes only CH,
		/// instrument and the channel name in the Comment column; the other layout adds interval,
		/// start, end and trigger times.
		/// </summary>
		private void CsvOutputChannelInformation(StreamWriter streamWriter, List<ChannelMetaData> channelMetas)
		{
			if (isLogging && this.gennectOneCommonUserSetting.Logging.CsvFormat == GennectOneCommonUserSetting.CsvType.TypeA)
			{
				streamWriter.WriteLine("#Channel Information");
				streamWriter.WriteLine();
				streamWriter.WriteLine("CH" + this.spr + "Instrument" + this.spr + "Comment");
				int firstCh = (this.fileChSeparateNo - 1) * this.MAX_CH;
				int endCh = Math.Min((this.fileChSeparateNo - 1 + 1) * this.MAX_CH, channelMetas.Count);
				for (int i = firstCh; i < endCh; i++)
				{
					ChannelMetaData channelMetaData = channelMetas[i];
					streamWriter.Write("CH{0}", i + 1);
					streamWriter.Write(this.spr + channelMetaData._Instrument._Name);
					streamWriter.Write(this.spr + channelMetaData._Name);
					streamWriter.WriteLine();
				}
			}
			else
			{
				streamWriter.WriteLine("#Channel Information");
				streamWriter.WriteLine();
				streamWriter.WriteLine("CH" + this.spr + "Name" + this.spr + "Instrument" + this.spr + "Interval(s)" + this.spr + "Start Time" + this.spr + "ms" + this.spr + "End Time" + this.spr + "ms" + this.spr + "Trigger Time" + this.spr + "ms");
				int firstCh = (this.fileChSeparateNo - 1) * this.MAX_CH;
				int endCh = (this.fileChSeparateNo - 1 + 1) * this.MAX_CH;
				if (endCh > channelMetas.Count)
				{
					endCh = channelMetas.Count;
				}
				for (int j = firstCh; j < endCh; j++)
				{
					ChannelMetaData channelMetaData = channelMetas[j];
					streamWriter.Write("CH{0}", j + 1);
					streamWriter.Write(this.spr + channelMetaData._Name);
					streamWriter.Write(this.spr + channelMetaData._Instrument._Name);

					// Externally clocked and optional-interval channels have no usable numeric
					// interval, so a marker text is written instead of the interval.
					if (channelMetaData._Time._Interval._Category != null && channelMetaData._Time._Interval._Category.Contains("EXTERNAL"))
                    {
						string strCH1 = "---";
						streamWriter.Write(this.spr + "EXTERNAL " + strCH1);
					}
					else if (channelMetaData._Time._Interval._Category != null && channelMetaData._Time._Interval._Category.Contains("OPTIONAL"))
					{
						string strCH2 = "---";
						if (channelMetaData._Time._Interval._Type.Contains(","))
						{
							// For optional intervals the text after the first comma of _Type is
							// shown, so "A,B" gives "B"; without a comma "---" is written.
							strCH2 = channelMetaData._Time._Interval._Type.Substring(channelMetaData._Time._Interval._Type.IndexOf(",") + 1);
						}
                        streamWriter.Write(this.spr + "OPTIONAL " + strCH2);
                    }
					else
                    {
                        streamWriter.Write(this.spr + channelMetaData._Time._Interval._Interval);
                    }
					// Start time as date-time plus a separate milliseconds column, matching the
					// "ms" title.
					DateTime dateTime = DateTime.FromBinary(channelMetaData._Time._Start);
							streamWriter.Write(this.spr + dateTime.ToString("yyyy-MM-dd HH:mm:ss"));
					streamWriter.Write(this.spr + dateTime.ToString("fff"));

					// End times are blank markers for external and optional channels, the same
					// channels that got no numeric interval above.
					if (channelMetaData._Time._Interval._Category != null && channelMetaData._Time._Interval._Category.Contains("EXTERNAL"))
					{
						streamWriter.Write(this.spr + "---");
						streamWriter.Write(this.spr + "---");
					}
					else if (channelMetaData._Time._Interval._Category != null && channelMetaData._Time._Interval._Category.Contains("OPTIONAL"))
					{
						streamWriter.Write(this.spr + "---");
						streamWriter.Write(this.spr + "---");
					}
					else
					{
						dateTime = DateTime.FromBinary(channelMetaData._Time._Stop);
						streamWriter.Write(this.spr + dateTime.ToString("yyyy-MM-dd HH:mm:ss"));
						streamWriter.Write(this.spr + dateTime.ToString("fff"));
					}

					if (channelMetaData._Time._Trigger._IsStart)
					{
						// Trigger time = start + trigger sample * interval ticks; a trigger at
						// sample 500 with a 0.001 s interval lands 500 * 10,000 = 5,000,000 ticks
						// (0.5 s) after the start.
						long intervalTicks = (long)(channelMetaData._Time._Interval._Interval * TICK_COUNT);
						long triggerTime = channelMetaData._Time._Start + channelMetaData._Time._Trigger._Start * intervalTicks;
						dateTime = DateTime.FromBinary(triggerTime);
						streamWriter.Write(this.spr + dateTime.ToString("yyyy-MM-dd HH:mm:ss"));
						streamWriter.Write(this.spr + dateTime.ToString("fff"));
					}
					else
					{
						streamWriter.Write(this.spr + "");
						streamWriter.Write(this.spr + "");
					}
					streamWriter.WriteLine();
				}
			}
		}

		/// <summary>
		/// Picks a TimeSpan custom format from the largest nonzero unit of the span, and reports
		/// the unit text to append. 90 s gives "m\ms\.fff" with unit "s", so 90 s prints
		/// "1m30.000s". Spans under 1 s print only "fff", with unit "ms" when at least 1 ms and
		/// "us" otherwise.
		/// </summary>
		private string GetTimeIncFormat(TimeSpan timeSpan, out string unit)
		{
			unit = "s";
			if (timeSpan.TotalDays >= 1.0)
			{
				return "d\\dh\\hm\\ms\\.fff";
			}
			if (timeSpan.TotalHours >= 1.0)
			{
				return "h\\hm\\ms\\.fff";
			}
			if (timeSpan.TotalMinutes >= 1.0)
			{
				return "m\\ms\\.fff";
			}
			if (timeSpan.TotalSeconds >= 1.0)
			{
				return "s\\.fff";
			}
			if (timeSpan.TotalMilliseconds >= 1.0)
			{
				unit = "ms";
				return "fff";
			}
			unit = "us";
			return "fff";
		}

		/// <summary>
		/// Writes average, maximum and minimum per channel of the current group, each maximum and
		/// minimum followed by where it occurred. Logging type A formats values without unit prefix
		/// and prints absolute times as separate date and time; the other layout applies the unit
		/// prefix and prints date-time plus milliseconds.
		/// </summary>
		private void CsvOutputChannelStatistics(StreamWriter streamWriter, List<ChannelMetaData> channelMetas)
		{
			if (isLogging && this.gennectOneCommonUserSetting.Logging.CsvFormat == GennectOneCommonUserSetting.CsvType.TypeA)
			{
				streamWriter.WriteLine();
				streamWriter.WriteLine("#Statistics");
				streamWriter.WriteLine();
				if (this.axisMode == Common.Constant.AxisMode.Absolute)
				{
					streamWriter.WriteLine("CH" + this.spr + "Ave" + this.spr + "" + this.spr + "Max" + this.spr + "" + this.spr + "Date" + this.spr + "Time" + this.spr + "Min" + this.spr + "" + this.spr + "Date" + this.spr + "Time");
				}
				else
				{
					streamWriter.WriteLine("CH" + this.spr + "Ave" + this.spr + "" + this.spr + "Max" + this.spr + "" + this.spr + "Time" + this.spr + "" + this.spr + "Min" + this.spr + "" + this.spr + "Time" + this.spr);
				}
				int firstCh = (this.fileChSeparateNo - 1) * this.MAX_CH;
				int endCh = Math.Min((this.fileChSeparateNo - 1 + 1) * this.MAX_CH, channelMetas.Count);
				for (int j = firstCh; j < endCh; j++)
				{
					ChannelMetaData channelMetaData = channelMetas[j];
					string format = string.Empty;
					if (this.axisCsvChName == CsvChNameType.InsNameWithUnit)
					{
						// Label column: name plus instrument, name only, or "CH" with the global
						// channel number, following the channel-name setting.
						streamWriter.Write(channelMetas[j]._Name + "-" + channelMetas[j]._Instrument._Name, j + 1);
					}
					else if (this.axisCsvChName == CsvChNameType.Name)
					{
						streamWriter.Write(channelMetas[j]._Name + "", j + 1);
					}
					else
					{
						streamWriter.Write("CH{0}", j + 1);
					}

					if (channelMetaData.SpecialPlotValues.ContainsKey(channelMetaData._Value._Statistic._Avg.ToString("G", CultureInfo.InvariantCulture)))
					{
						streamWriter.Write(this.spr + channelMetaData.SpecialPlotValues[channelMetaData._Value._Statistic._Avg.ToString("G", CultureInfo.InvariantCulture)]);
					}
					else
					{
						format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, string.Empty) + "}";
						streamWriter.Write(string.Format(this.csvFormatter, format, channelMetaData._Value._Statistic._Avg));
					}
					streamWriter.Write(this.spr + channelMetaData._Value._Unit);
					if (channelMetaData.SpecialPlotValues.ContainsKey(channelMetaData._Value._Statistic._Max.ToString("G", CultureInfo.InvariantCulture)))
					{
						streamWriter.Write(this.spr + channelMetaData.SpecialPlotValues[channelMetaData._Value._Statistic._Max.ToString("G", CultureInfo.InvariantCulture)]);
					}
					else if (channelMetaData._Data._ValueType == "DOUBLE" && channelMetaData._Value._Statistic._Max == double.MinValue)
					{
						streamWriter.Write(this.spr + "NONE");
					}
					else
					{
						format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, string.Empty) + "}";
						streamWriter.Write(string.Format(this.csvFormatter, format, channelMetaData._Value._Statistic._Max));
					}
					streamWriter.Write(this.spr + channelMetaData._Value._Unit);
					if (this.axisMode == Common.Constant.AxisMode.Absolute)
					{
						// Index2DateTime yields an OLE Automation date, hence FromOADate.
						DateTime maxTime = DateTime.FromOADate(channelMetaData.Index2DateTime(channelMetaData._Value._Statistic._MaxIndex));
						streamWriter.Write(this.spr + maxTime.ToString("yyyy-MM-dd"));
						streamWriter.Write(this.spr + maxTime.ToString("HH:mm:ss"));
					}
					else
					{
						bool isStart = this.axisRelativeZeroPos == Common.Constant.TimeRelativeZeroPos.Start;
						if (this.axisRelativeMode == Common.Constant.AxisRelativeMode.Min)
						{
							string unit = string.Empty;
							// The format is chosen from rangeStop, the same way as for the data
							// rows, so statistic times and row times use the same units.
							TimeSpan timeSpan = new TimeSpan(this.rangeStop);
							string timeText = string.Empty;
							// The sub-millisecond formatter is chosen by this channel's own
							// interval here, not by the smallest interval over all channels as in
							// the data rows.
							if (channelMetaData.Interval() < 0.001)
							{
								double seconds = channelMetaData.Index2Time(channelMetaData._Value._Statistic._MaxIndex, isStart);
								timeText = this.GetTimeValue_Relative_Auto_100ps_999999900ps(seconds, false);
							}
							else
							{
								double seconds = channelMetaData.Index2Time(channelMetaData._Value._Statistic._MaxIndex, isStart);
								string sign = (!(seconds < 0.0)) ? string.Empty : "-";
								TimeSpan t = new TimeSpan((long)(seconds * TICK_COUNT));
								timeText = sign + t.ToString(this.GetTimeIncFormat(timeSpan, out unit), CultureInfo.InvariantCulture) + unit;
							}
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "");
						}
						else if (this.axisRelativeMode == Common.Constant.AxisRelativeMode.Interval)
						{
							// The same half-100-ps nudge as in the data rows, but divided by this
							// channel's own interval.
							double seconds = channelMetaData.Index2Time(channelMetaData._Value._Statistic._MaxIndex, isStart);
							double interval = channelMetaData.Interval();
							if (seconds >= 0.0)
							{
								seconds += 0.000000000050000000;
							}
							else
							{
								seconds -= 0.000000000050000000;
							}

							double sampleIndex = seconds / interval;
							string timeText = string.Format("{0}", (long)sampleIndex);
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "");
						}
						else
						{
							double seconds = channelMetaData.Index2Time(channelMetaData._Value._Statistic._MaxIndex, isStart);
							string timeText = string.Empty;
							if (channelMetaData.Interval() < 0.001)
							{
								timeText = this.GetTimeValue_Relative_Sec_100ps_999999900ps(seconds, false);
							}
							else
							{
								// Uses the formatter's culture, so the user's decimal mark appears
								// here, while relative seconds in data rows use invariant culture.
								timeText = seconds.ToString("F3", csvFormatter.CultureInformation);
							}
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "s");
						}
					}
					if (channelMetaData.SpecialPlotValues.ContainsKey(channelMetaData._Value._Statistic._Min.ToString("G", CultureInfo.InvariantCulture)))
					{
						streamWriter.Write(this.spr + channelMetaData.SpecialPlotValues[channelMetaData._Value._Statistic._Min.ToString("G", CultureInfo.InvariantCulture)]);
					}
					else if (channelMetaData._Data._ValueType == "DOUBLE" && channelMetaData._Value._Statistic._Min == double.MaxValue)
					{
						streamWriter.Write(this.spr + "NONE");
					}
					else
					{
						format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, string.Empty) + "}";
						streamWriter.Write(string.Format(this.csvFormatter, format, channelMetaData._Value._Statistic._Min));
					}
					streamWriter.Write(this.spr + channelMetaData._Value._Unit);
					if (this.axisMode == Common.Constant.AxisMode.Absolute)
					{
						DateTime minTime = DateTime.FromOADate(channelMetaData.Index2DateTime(channelMetaData._Value._Statistic._MinIndex));
						streamWriter.Write(this.spr + minTime.ToString("yyyy-MM-dd"));
						streamWriter.Write(this.spr + minTime.ToString("HH:mm:ss"));
					}
					else
					{
						bool isStart = this.axisRelativeZeroPos == Common.Constant.TimeRelativeZeroPos.Start;
						if (this.axisRelativeMode == Common.Constant.AxisRelativeMode.Min)
						{
							string unit = string.Empty;
							TimeSpan timeSpan = new TimeSpan(this.rangeStop);
							string timeText = string.Empty;
							if (channelMetaData.Interval() < 0.001)
							{
								double seconds = channelMetaData.Index2Time(channelMetaData._Value._Statistic._MinIndex, isStart);
								timeText = this.GetTimeValue_Relative_Auto_100ps_999999900ps(seconds, false);
							}
							else
							{
								double seconds = channelMetaData.Index2Time(channelMetaData._Value._Statistic._MinIndex, isStart);
								string sign = (!(seconds < 0.0)) ? string.Empty : "-";
								TimeSpan t2 = new TimeSpan((long)(seconds * TICK_COUNT));
								timeText = sign + t2.ToString(this.GetTimeIncFormat(timeSpan, out unit), CultureInfo.InvariantCulture) + unit;
							}
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "");
						}
						else if (this.axisRelativeMode == Common.Constant.AxisRelativeMode.Interval)
						{
							double seconds = channelMetaData.Index2Time(channelMetaData._Value._Statistic._MinIndex, isStart);
							double interval = channelMetaData.Interval();
							if (seconds >= 0.0)
							{
								seconds += 0.000000000050000000;
							}
							else
							{
								seconds -= 0.000000000050000000;
							}

							double sampleIndex = seconds / interval;
							string timeText = string.Format("{0}", (long)sampleIndex);
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "");
						}
						else
						{
							double seconds = channelMetaData.Index2Time(channelMetaData._Value._Statistic._MinIndex, isStart);
							string timeText = string.Empty;
							if (channelMetaData.Interval() < 0.001)
							{
								timeText = this.GetTimeValue_Relative_Sec_100ps_999999900ps(seconds, false);
							}
							else
							{
								timeText = seconds.ToString("F3", csvFormatter.CultureInformation);
							}
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "s");
						}
					}
					streamWriter.WriteLine();
				}
			}
			else
			{
				// Generic layout; the same sections as the logging branch, with the unit prefix
				// applied to formats and unit columns.
				TimeSpan timeSpan = new TimeSpan(1L);
				string unit = string.Empty;
				string timeFormat = string.Empty;
				streamWriter.WriteLine();
				streamWriter.WriteLine("#Statistics");
				streamWriter.WriteLine();
				if (this.axisMode == Common.Constant.AxisMode.Absolute)
				{
					streamWriter.WriteLine("CH" + this.spr + "Avg" + this.spr + "" + this.spr + "Max" + this.spr + "" + this.spr + "Time" + this.spr + "ms" + this.spr + "Min" + this.spr + "" + this.spr + "Time" + this.spr + "ms");
				}
				else
				{
					streamWriter.WriteLine("CH" + this.spr + "Avg" + this.spr + "" + this.spr + "Max" + this.spr + "" + this.spr + "Time" + this.spr + "" + this.spr + "Min" + this.spr + "" + this.spr + "Time" + this.spr);
				}
				int firstCh = (this.fileChSeparateNo - 1) * this.MAX_CH;
				int endCh = Math.Min((this.fileChSeparateNo - 1 + 1) * this.MAX_CH, channelMetas.Count);
				for (int k = firstCh; k < endCh; k++)
				{
					ChannelMetaData channelMetaData2 = channelMetas[k];
					string format = string.Empty;
					if (this.axisCsvChName == CsvChNameType.InsNameWithUnit)
					{
						streamWriter.Write(channelMetas[k]._Name + "-" + channelMetas[k]._Instrument._Name, k + 1);
					}
					else if (this.axisCsvChName == CsvChNameType.Name)
					{
						streamWriter.Write(channelMetas[k]._Name + "", k + 1);
					}
					else
					{
						streamWriter.Write("CH{0}", k + 1);
					}
					if (channelMetaData2.SpecialPlotValues.ContainsKey(channelMetaData2._Value._Statistic._Avg.ToString("G", CultureInfo.InvariantCulture)))
					{
						streamWriter.Write(this.spr + channelMetaData2.SpecialPlotValues[channelMetaData2._Value._Statistic._Avg.ToString("G", CultureInfo.InvariantCulture)]);
					}
					else
					{
						format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, channelMetaData2._Value._UnitPrefix) + "}";
						streamWriter.Write(string.Format(this.csvFormatter, format, channelMetaData2._Value._Statistic._Avg));
					}
					streamWriter.Write(this.spr + channelMetaData2._Value._UnitPrefix + channelMetaData2._Value._Unit);
					if (channelMetaData2.SpecialPlotValues.ContainsKey(channelMetaData2._Value._Statistic._Max.ToString("G", CultureInfo.InvariantCulture)))
					{
						streamWriter.Write(this.spr + channelMetaData2.SpecialPlotValues[channelMetaData2._Value._Statistic._Max.ToString("G", CultureInfo.InvariantCulture)]);
					}
					else if (channelMetaData2._Data._ValueType == "DOUBLE" && channelMetaData2._Value._Statistic._Max == double.MinValue)
					{
						streamWriter.Write(this.spr + "NONE");
					}
					else
					{
						format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, channelMetaData2._Value._UnitPrefix) + "}";
						streamWriter.Write(string.Format(this.csvFormatter, format, channelMetaData2._Value._Statistic._Max));
					}
					streamWriter.Write(this.spr + channelMetaData2._Value._UnitPrefix + channelMetaData2._Value._Unit);
					if (this.axisMode == Common.Constant.AxisMode.Absolute)
					{
						DateTime maxTime = DateTime.FromOADate(channelMetaData2.Index2DateTime(channelMetaData2._Value._Statistic._MaxIndex));
						streamWriter.Write(this.spr + maxTime.ToString("yyyy-MM-dd HH:mm:ss"));
						streamWriter.Write(this.spr + maxTime.ToString("fff"));
					}
					else
					{
						bool isStart = this.axisRelativeZeroPos == Common.Constant.TimeRelativeZeroPos.Start;
						if (this.axisRelativeMode == Common.Constant.AxisRelativeMode.Min)
						{
							// The format and unit come from the range length, as in the data rows.
							timeSpan = new TimeSpan(this.rangeStop);
							timeFormat = this.GetTimeIncFormat(timeSpan, out unit);
							string timeText = string.Empty;
							if (channelMetaData2.Interval() < 0.001)
							{
								double seconds = channelMetaData2.Index2Time(channelMetaData2._Value._Statistic._MaxIndex, isStart);
								timeText = this.GetTimeValue_Relative_Auto_100ps_999999900ps(seconds, false);
							}
							else
							{
								double seconds = channelMetaData2.Index2Time(channelMetaData2._Value._Statistic._MaxIndex, isStart);
								TimeSpan timeSpan2 = new TimeSpan((long)(seconds * TICK_COUNT));
								timeText = ((!(timeSpan2 < TimeSpan.Zero)) ? string.Empty : "-") + timeSpan2.ToString(timeFormat) + unit;
							}
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "");
						}
						else if (this.axisRelativeMode == Common.Constant.AxisRelativeMode.Interval)
						{
							double seconds = channelMetaData2.Index2Time(channelMetaData2._Value._Statistic._MaxIndex, isStart);
							double interval = channelMetaData2.Interval();
							if (seconds >= 0.0)
							{
								seconds += 0.000000000050000000;
							}
							else
							{
								seconds -= 0.000000000050000000;
							}

							double sampleIndex = seconds / interval;
							string timeText = string.Format("{0}", (long)sampleIndex);
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "");
						}
						else
						{
							double seconds = channelMetaData2.Index2Time(channelMetaData2._Value._Statistic._MaxIndex, isStart);
							string timeText = string.Empty;
							if (channelMetaData2.Interval() < 0.001)
							{
								timeText = this.GetTimeValue_Relative_Sec_100ps_999999900ps(seconds, false);
							}
							else
							{
								timeText = seconds.ToString("F3", csvFormatter.CultureInformation);
							}
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "s");
						}
					}

					if (channelMetaData2.SpecialPlotValues.ContainsKey(channelMetaData2._Value._Statistic._Min.ToString("G", CultureInfo.InvariantCulture)))
					{
						streamWriter.Write(this.spr + channelMetaData2.SpecialPlotValues[channelMetaData2._Value._Statistic._Min.ToString("G", CultureInfo.InvariantCulture)]);
					}
					else if (channelMetaData2._Data._ValueType == "DOUBLE" && channelMetaData2._Value._Statistic._Min == double.MaxValue)
					{
						streamWriter.Write(this.spr + "NONE");
					}
					else
					{
						format = this.spr + "{0:" + string.Format("{0}{1}{2}", "E", this.decimalPointNumberCsv, channelMetaData2._Value._UnitPrefix) + "}";
						streamWriter.Write(string.Format(this.csvFormatter, format, channelMetaData2._Value._Statistic._Min));
					}
					streamWriter.Write(this.spr + channelMetaData2._Value._UnitPrefix + channelMetaData2._Value._Unit);
					if (this.axisMode == Common.Constant.AxisMode.Absolute)
					{
						DateTime minTime = DateTime.FromOADate(channelMetaData2.Index2DateTime(channelMetaData2._Value._Statistic._MinIndex));
						streamWriter.Write(this.spr + minTime.ToString("yyyy-MM-dd HH:mm:ss"));
						streamWriter.Write(this.spr + minTime.ToString("fff"));
					}
					else
					{
						bool isStart = this.axisRelativeZeroPos == Common.Constant.TimeRelativeZeroPos.Start;
						if (this.axisRelativeMode == Common.Constant.AxisRelativeMode.Min)
						{
							timeSpan = new TimeSpan(this.rangeStop);
							timeFormat = this.GetTimeIncFormat(timeSpan, out unit);
							string timeText = string.Empty;
							if (channelMetaData2.Interval() < 0.001)
							{
								double seconds = channelMetaData2.Index2Time(channelMetaData2._Value._Statistic._MinIndex, isStart);
								timeText = this.GetTimeValue_Relative_Auto_100ps_999999900ps(seconds, false);
							}
							else
							{
								double seconds = channelMetaData2.Index2Time(channelMetaData2._Value._Statistic._MinIndex, isStart);
								TimeSpan timeSpan3 = new TimeSpan((long)(seconds * TICK_COUNT));
								timeText = ((!(timeSpan3 < TimeSpan.Zero)) ? string.Empty : "-") + timeSpan3.ToString(timeFormat) + unit;
							}
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "");
						}
						else if (this.axisRelativeMode == Common.Constant.AxisRelativeMode.Interval)
						{
							double seconds = channelMetaData2.Index2Time(channelMetaData2._Value._Statistic._MinIndex, isStart);
							double interval = channelMetaData2.Interval();
							if (seconds >= 0.0)
							{
								seconds += 0.000000000050000000;
							}
							else
							{
								seconds -= 0.000000000050000000;
							}

							double sampleIndex = seconds / interval;
							string timeText = string.Format("{0}", (long)sampleIndex);
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "");
						}
						else
						{
							double seconds = channelMetaData2.Index2Time(channelMetaData2._Value._Statistic._MinIndex, isStart);
							string timeText = string.Empty;
							if (channelMetaData2.Interval() < 0.001)
							{
								timeText = this.GetTimeValue_Relative_Sec_100ps_999999900ps(seconds, false);
							}
							else
							{
								timeText = seconds.ToString("F3", csvFormatter.CultureInformation);
							}
							streamWriter.Write(this.spr + timeText);
							streamWriter.Write(this.spr + "s");
						}
					}
					streamWriter.WriteLine();
				}
			}
		}

		/// <summary>
		/// Appends "_yyyy-MM-dd" for the Date postfix or "_yyyy-MM-dd_HH-mm-ss" for DateTime; any
		/// other postfix type leaves the name unchanged. The result always lands in TargetDir with
		/// ".csv", whatever directory the body came from.
		/// </summary>
		private string GetCSVFileName(string fileNameBody, DateTime now)
		{
			string extension = ".csv";
			string fileName = fileNameBody;
			switch (autoGenerateCsv.FileNamePostfix)
			{
				case Communication.AutoGenerateCsv.FileNamePostfixType.Date:
					fileName += string.Format("_{0:0000}-{1:00}-{2:00}", now.Year, now.Month, now.Day);
					break;

				case Communication.AutoGenerateCsv.FileNamePostfixType.DateTime:
					fileName += string.Format("_{0:0000}-{1:00}-{2:00}_{3:00}-{4:00}-{5:00}", now.Year, now.Month, now.Day, now.Hour, now.Minute, now.Second);
					break;
			}

			return Path.Combine(autoGenerateCsv.TargetDir, fileName) + extension;
		}

		/// <summary>
		/// Combines the common-header comment and the caller's comment. Both empty gives "", both
		/// present gives "common&lt;sep&gt;caller", and otherwise whichever one is non-empty is
		/// used. Null is treated as empty.
		/// </summary>
		private string GetHeaderComment()
		{
			string strComment = string.Empty;
			if (string.IsNullOrEmpty(this.commonHeader?.Comment ?? string.Empty))
			{
				if (string.IsNullOrEmpty(this.comment ?? string.Empty))
				{
					strComment = string.Format("{0}", string.Empty);
					return strComment;
				}
			}

			if (!string.IsNullOrEmpty(this.commonHeader?.Comment ?? string.Empty))
			{
				if (!string.IsNullOrEmpty(this.comment ?? string.Empty))
				{
                    strComment = string.Format("{0}{1}{2}", this.commonHeader.Comment, this.spr, this.comment);
                    return strComment;
                }
			}
			if (!string.IsNullOrEmpty(this.commonHeader?.Comment ?? string.Empty))
			{
                strComment = string.Format("{0}", this.commonHeader.Comment);
            }
			else
			{
                strComment = string.Format("{0}", this.comment);
            }
			return strComment;
		}

		/// <summary>
		/// Lists limits for alarm-enabled channels only, numbered by their global channel index.
		/// </summary>
		private void AlarmInformation(StreamWriter streamWriter, List<ChannelMetaData> channelMetas)
		{
			streamWriter.WriteLine();
			streamWriter.WriteLine("#Alarm Information");
			streamWriter.WriteLine();
			streamWriter.WriteLine("CH" + this.spr + "Name" + this.spr + "Instrument" + this.spr + "Instrument Comment" + this.spr + "Lower Limit" + this.spr + "Upper Limit" + this.spr + "Unit");
			// The format has no leading separator, unlike the data formats, so the separator is
			// added where each value is written.
			string format = "{0:" + string.Format("{0}{1}", "E", this.decimalPointNumberCsv) + "}";
			for (int i = 0; i < channelMetas.Count; i++)
			{
				ChannelMetaData channelMetaData = channelMetas[i];
				if (channelMetaData._Value._IsAlarm)
				{
					streamWriter.Write("CH{0}", i + 1);
					streamWriter.Write(this.spr + channelMetaData._Name);
					streamWriter.Write(this.spr + channelMetaData._Instrument._Name);
					streamWriter.Write(this.spr + channelMetaData._Instrument._Name);
					// A lower limit of -3.4E+38, or an upper limit of 3.4E+38, is treated as not
					// set and leaves its cell empty.
					if (channelMetaData._Value._AlarmLoValue == -3.4E+38)
					{
						streamWriter.Write(this.spr);
					}
					else
					{
						streamWriter.Write(this.spr + string.Format(this.csvFormatter, format, channelMetaData._Value._AlarmLoValue));
					}

					if (channelMetaData._Value._AlarmHiValue == 3.4E+38)
					{
						streamWriter.Write(this.spr);
					}
					else
					{
						streamWriter.Write(this.spr + string.Format(this.csvFormatter, format, channelMetaData._Value._AlarmHiValue));
					}

					streamWriter.Write(this.spr + channelMetaData._Value._Unit);
					streamWriter.WriteLine();
				}
			}
		}

		/// <summary>
		/// Counts alarms per clock hour and per alarm channel, with one column for each
		/// alarm-enabled channel in channel order. The hour window spans all channels' start and
		/// stop times, not only the alarm channels'.
		/// </summary>
		private void AlarmCountStatistics(StreamWriter streamWriter, List<ChannelMetaData> channelMetas)
		{
			streamWriter.WriteLine();
			streamWriter.WriteLine("#Alarm Count Statistics");
			streamWriter.WriteLine();
			streamWriter.Write("No." + this.spr + "Time");
			int alarmChannelCount = 0;
			long firstStart = long.MaxValue;
			long lastStop = long.MinValue;
			for (int i = 0; i < channelMetas.Count; i++)
			{
				ChannelMetaData channelMetaData = channelMetas[i];
				firstStart = Math.Min(firstStart, channelMetaData._Time._Start);
				lastStop = Math.Max(lastStop, channelMetaData._Time._Stop);
				if (channelMetaData._Value._IsAlarm)
				{
					streamWriter.Write(string.Format("{0}CH{1}", this.spr, i + 1));
					alarmChannelCount++;
				}
			}
			streamWriter.WriteLine();
			// Without alarm-enabled channels only the title row is written.
			if (alarmChannelCount <= 0)
			{
				return;
			}
			DateTime startTime = DateTime.FromBinary(firstStart);
			DateTime stopTime = DateTime.FromBinary(lastStop);
			// One row per clock hour, counted from the hour of the earliest start to the hour of
			// the latest stop. The dates are included, so a range past midnight keeps counting.
			int hourCount = (int)(stopTime.Date.AddHours(stopTime.Hour) - startTime.Date.AddHours(startTime.Hour)).TotalHours + 1;
			// counts[hour, alarm column], with hour 0 being the clock hour of the earliest start.
			int[,] counts = new int[hourCount, alarmChannelCount];
			int alarmChannel = 0;
			for (int j = 0; j < channelMetas.Count; j++)
			{
				ChannelMetaData channelMetaData2 = channelMetas[j];
				if (channelMetaData2._Value._IsAlarm)
				{
					if (this.analysisEvents.ContainsKey(channelMetaData2._Id))
					{
						List<EventBase> events = this.analysisEvents[channelMetaData2._Id];
						for (int k = 0; k < events.Count; k++)
						{
							// AlarmTime is parsed with the current culture's rules.
							DateTime alarmTime = DateTime.Parse(((events[k] as AlarmEvent).Condition as AlarmCondition).AlarmTime);
							TimeSpan sinceStart = alarmTime - startTime;
							int hourIndex = (int)(alarmTime.Date.AddHours(alarmTime.Hour) - startTime.Date.AddHours(startTime.Hour)).TotalHours;
							// An alarm is counted only if it lies 0 to 24 hours after the exact
							// start and within the hour rows. With the start at 22:15, an alarm at
							// 22:05 falls in hour row 0 but lies before the start and is not
							// counted.
							if (!(sinceStart.TotalHours < 0.0) && !(sinceStart.TotalHours > 24.0) && hourIndex < hourCount)
							{
								counts[hourIndex, alarmChannel]++;
							}
						}
					}
					// The column index advances for every alarm-enabled channel, even one without
					// events, so the counts stay under the right header column.
					alarmChannel++;
				}
			}

			for (int l = 0; l < hourCount; l++)
			{
				streamWriter.Write("{0}", l + 1);
				// Hour labels wrap past midnight: starting at 22:00, rows read 22:00, 23:00, 00:00
				// and so on.
				streamWriter.Write(this.spr + "{0:00}:00", (startTime.Hour + l) % 24);
				for (int m = 0; m < alarmChannelCount; m++)
				{
					streamWriter.Write(this.spr + "{0}", counts[l, m]);
				}
				streamWriter.WriteLine();
			}
		}

		/// <summary>
		/// Lists alarm events of all channels as one list sorted by AlarmTime text, numbered from
		/// 1, one row per event.
		/// </summary>
		private void AlarmList(StreamWriter streamWriter, List<ChannelMetaData> channelMetas)
		{
			// RecoveryTime and RecognizedTime equal to this exact text count as not set and print
			// "-".
			string unsetTime = "0001-01-01 00:00:00.000";
			Dictionary<string, string> channelNos = new Dictionary<string, string>();
			streamWriter.WriteLine();
			streamWriter.WriteLine("#Alarm List");
			streamWriter.WriteLine();
			streamWriter.WriteLine(string.Concat(new string[]
			{
			"No.",
			this.spr,
			"Time Alarm Occurred",
			this.spr,
			"Time Alarm Cleared",
			this.spr,
			"ID",
			this.spr,
			"Intrument Comment",
			this.spr,
			"Measurement Item",
			this.spr,
			"Value",
			this.spr,
			"Unit",
			this.spr,
			"Lower Limit",
			this.spr,
			"Upper Limit",
			this.spr,
			"Category",
			this.spr,
			"Time Alarm Confirmed"
			}));
			// channelNos maps each channel id to its global "CHn" label and is filled only for
			// channels that have events.
			List<EventBase> events = new List<EventBase>();
			for (int i = 0; i < channelMetas.Count; i++)
			{
				ChannelMetaData channelMetaData = channelMetas[i];
				if (this.analysisEvents.ContainsKey(channelMetaData._Id))
				{
					events.AddRange(this.analysisEvents[channelMetaData._Id]);
					channelNos[channelMetaData._Id] = string.Format("CH{0}", i + 1);
				}
			}

			if (events.Count <= 0)
			{
				return;
			}
			events.Sort((EventBase a, EventBase b) =>
			{
				return String.Compare(((a as AlarmEvent).Condition as AlarmCondition).AlarmTime, ((b as AlarmEvent).Condition as AlarmCondition).AlarmTime);
			});
			for (int i = 0; i < events.Count; i++)
			{
				AlarmCondition alarmCondition = (events[i] as AlarmEvent).Condition as AlarmCondition;
				// The channel is looked up by the event's ChannelId; its instrument name fills two
				// columns and its id selects the "CHn" label.
				ChannelMetaData channel = channelMetas.Find((ChannelMetaData ch) =>
				{
					return ch._Id == (events[i] as AlarmEvent).ChannelId;
				});
				streamWriter.Write("{0}", i + 1);
				streamWriter.Write(this.spr + alarmCondition.AlarmTime);
				if (alarmCondition.RecoveryTime == unsetTime)
				{
					streamWriter.Write(this.spr + "-");
				}
				else
				{
					streamWriter.Write(this.spr + alarmCondition.RecoveryTime);
				}

				streamWriter.Write(this.spr + channel._Instrument._Name);
				streamWriter.Write(this.spr + channel._Instrument._Name);
				streamWriter.Write(this.spr + channelNos[channel._Id]);
				string format = "{0:" + string.Format("{0}{1}", "E", this.decimalPointNumberCsv) + "}";
				// A special value text replaces the number when present.
				if (string.IsNullOrEmpty(alarmCondition.StrSpecialValue))
				{
					streamWriter.Write(this.spr + string.Format(this.csvFormatter, format, alarmCondition.Value));
				}
				else
				{
					streamWriter.Write(this.spr + alarmCondition.StrSpecialValue);
				}
				// Conditions of version 1 or later carry their own unit and prefix; older ones
				// take the unit from the channel.
				if (alarmCondition.AlarmCondVersion >= 1)
				{
					streamWriter.Write(this.spr + alarmCondition.PrefixUnit + alarmCondition.DefaultUnit);
				}
				else
				{
					streamWriter.Write(this.spr + channel._Value._UnitPrefix + channel._Value._Unit);
				}

				if (alarmCondition.LoValue != -3.4E+38)
				{
					streamWriter.Write(this.spr + string.Format(this.csvFormatter, format, alarmCondition.LoValue));
				}
				else
				{
					streamWriter.Write(this.spr);
				}

				if (alarmCondition.HiValue != 3.4E+38)
				{
					streamWriter.Write(this.spr + string.Format(this.csvFormatter, format, alarmCondition.HiValue));
				}
				else
				{
					streamWriter.Write(this.spr);
				}

				// Only ComError, Meas and Trigger write a category cell; any other type writes no
				// cell for it.
				AlarmConditionType conditionType = alarmCondition.ConditionType;
				switch (conditionType)
				{
					case AlarmConditionType.ComError:
						streamWriter.Write(this.spr + "COMERROR");
						break;

					case AlarmConditionType.Meas:
						streamWriter.Write(this.spr + "MEAS");
						break;

					case AlarmConditionType.Trigger:
						streamWriter.Write(this.spr + "TRIGGER");
						break;
				}
				if (alarmCondition.RecognizedTime == unsetTime)
				{
					streamWriter.Write(this.spr + "-");
				}
				else
				{
					streamWriter.Write(this.spr + alarmCondition.RecognizedTime);
				}

				streamWriter.WriteLine();
			}
		}

		/// <summary>
		/// Formats seconds as d/h/m/s text down to 100 ps. From days to seconds, each unit appears
		/// once it or a larger unit is nonzero. Below one second the largest nonzero unit becomes
		/// the integer part. 3725.5 gives "1h2m5.500s", 1.5 µs gives "1.500us", and 0 gives "0s".
		/// </summary>
		private string GetTimeValue_Relative_Auto_100ps_999999900ps(double value, bool min_kaigyou)
		{
			string stringValue = string.Empty;
			if (value < 0)
			{
				value *= -1;
				stringValue += "-";
			}

			double temp_value = value;
			////値の加工 小数点以下丸め処理
			double temp_relative = temp_value % 1.0;
			// Half of 100 ps is added before scaling by 1e10, so the fraction becomes a count of
			// 100 ps units that truncation does not cut one short.
			temp_relative = temp_relative + 0.000000000050000000;
			temp_relative *= 10000000000;

			// The whole seconds are truncated to int and split by 86,400, 3,600 and 60 into days,
			// hours, minutes and seconds.
			int temp_tmp = (int)(temp_value);

			int tempD = temp_tmp / 86400;
			int temp2 = temp_tmp % 86400;

			int tempH = temp2 / 3600;
			int temp3 = temp2 % 3600;

			int tempM = temp3 / 60;
			int tempS = (temp3 % 60) / (1);

			unchecked
			{
				// temp holds 100 ps units below one second. Dividing by 10,000,000 gives ms, the
				// rest by 10,000 gives µs, the rest by 10 gives ns, and the last digit times 100
				// gives ps. 25,000,003 splits into 2 ms, 500 µs, 0 ns and 300 ps.
				ulong temp = (UInt64)(temp_relative);

				ulong tempS0 = temp / 10000000;
				ulong temp2S0 = temp % 10000000;

				ulong tempS1 = temp2S0 / 10000;
				ulong temp2S1 = temp2S0 % 10000;

				ulong tempS2 = temp2S1 / 10;
				ulong tempS3 = (temp2S1 % 10) * 100;



				if (tempD > 0)
				{
					stringValue += tempD.ToString() + "d";    ////Day
				}
				if (tempD > 0 || tempH > 0)
				{
					stringValue += tempH.ToString() + "h";    ////Hour
				}
				if (tempD > 0 || tempH > 0 || tempM > 0)
				{
					stringValue += tempM.ToString() + "m";    ////Minute
				}
				if (tempD > 0 || tempH > 0 || tempM > 0 || tempS > 0)
				{
					// min_kaigyou inserts a line break before the seconds when larger units are
					// present; every call in this class passes false.
					if (min_kaigyou)
					{
						if (tempD > 0 || tempH > 0 || tempM > 0)
						{
							stringValue += "\r\n";
						}
					}
					stringValue += tempS.ToString();                        //秒数

					// Three-digit groups are written only up to the last nonzero group, so
					// 1.0025000003 s prints "1.002500000300s" and 2.5 s prints "2.500s".
					if (tempS0 > 0 || tempS1 > 0 || tempS2 > 0 || tempS3 > 0)    //0.000が続かないかチェック 
					{
						stringValue += ".";
						stringValue += tempS0.ToString("D3");         //ms
						if (tempS1 > 0 || tempS2 > 0 || tempS3 > 0)    //マイクロが続かないかチェック 
						{
							stringValue += tempS1.ToString("D3");     //us
						}
						if (tempS2 > 0 || tempS3 > 0)     //ナノが続かないかチェック
						{
							stringValue += tempS2.ToString("D3");     //ns
						}
						if (tempS3 > 0)    //ピコが続かないかチェック
						{
							stringValue += tempS3.ToString("D3");     //ps
						}
					}
					stringValue += "s";             //秒
				}
				else if (tempS0 > 0)
				{
					stringValue += tempS0.ToString();     //ms

					if (tempS1 > 0 || tempS2 > 0 || tempS3 > 0)    //マイクロが続かないかチェック 
					{
						stringValue += ".";
						stringValue += tempS1.ToString("D3");     //us
					}
					if (tempS2 > 0 || tempS3 > 0)     //ナノが続かないかチェック
					{
						stringValue += tempS2.ToString("D3");     //ns
					}
					if (tempS3 > 0)    //ピコが続かないかチェック
					{
						stringValue += tempS3.ToString("D3");     //ps
					}
					stringValue += "ms";            //ms
				}
				else if (tempS1 > 0)
				{
					stringValue += tempS1.ToString();     //us

					if (tempS2 > 0 || tempS3 > 0)     //ナノが続かないかチェック
					{
						stringValue += ".";
						stringValue += tempS2.ToString("D3");     //ns
					}
					if (tempS3 > 0)    //ピコが続かないかチェック
					{
						stringValue += tempS3.ToString("D3");     //ps
					}
					stringValue += "us";            //us
				}
				else if (tempS2 > 0)
				{
					stringValue += tempS2.ToString();     //ns

					if (tempS3 > 0)    //ピコが続かないかチェック
					{
						stringValue += ".";
						stringValue += tempS3.ToString("D3");     //ps
					}
					stringValue += "ns";            //ns
				}
				else
				{
					stringValue += tempS3.ToString();     //ps
					if (tempS3 != 0)    ////psが0か
					{
						stringValue += "ps";           //ps
					}
					else
					{
						stringValue += "s";
					}
				}
			}

			return stringValue;
		}
		/// <summary>
		/// Formats seconds as whole seconds plus three-digit groups down to 100 ps, using the same
		/// rounding and splitting as the automatic formatter. 0.5 gives "0.500", and the "s" is
		/// added only when s_flag is true; every call here passes false because the unit goes in
		/// its own column.
		/// </summary>
		private string GetTimeValue_Relative_Sec_100ps_999999900ps(double value, bool s_flag)
		{
			string stringValue = string.Empty;

			if (value < 0)
			{
				value *= -1;
				stringValue += "-";
			}

			double temp_value = value;
			////値の加工 小数点以下丸め処理
			double temp_relative = temp_value % 1.0;
			temp_relative = temp_relative + 0.000000000050000000;
			temp_relative = temp_relative * 10000000000;

			int temp_tmp = (int)(temp_value);

			unchecked
			{
				ulong temp = (UInt64)(temp_relative);

				ulong tempS0 = temp / 10000000;
				ulong temp2S0 = temp % 10000000;

				ulong tempS1 = temp2S0 / 10000;
				ulong temp2S1 = temp2S0 % 10000;
				ulong tempS2 = temp2S1 / 10;

				ulong tempS3 = (temp2S1 % 10) * 100;

				stringValue += temp_tmp.ToString();

				if (tempS0 > 0 || tempS1 > 0 || tempS2 > 0 || tempS3 > 0)
				{
					stringValue += ".";
					stringValue += tempS0.ToString("D3");         //ms
					if (tempS1 > 0 || tempS2 > 0 || tempS3 > 0)    //マイクロが続かないかチェック 
					{
						stringValue += tempS1.ToString("D3");     //us
					}
					if (tempS2 > 0 || tempS3 > 0)     //ナノが続かないかチェック
					{
						stringValue += tempS2.ToString("D3");     //ns
					}
					if (tempS3 > 0)    //ピコが続かないかチェック
					{
						stringValue += tempS3.ToString("D3");     //ps
					}
				}
				if (s_flag)
				{
					stringValue += "s";    //秒
				}
			}

			return stringValue;

		}

		/// <summary>
		/// Per-channel read cursor for the row merge: the next pending sample time (ticks plus 100
		/// ps remainder), the last values read, and the reference start from which later times are
		/// computed.
		/// </summary>
		private class CSVObject
		{
			/// <summary>
			/// Next pending sample time in ticks; long.MaxValue marks the channel as exhausted.
			/// </summary>
			public long Time { get; set; }
			public int IntervalCount { get; set; }
			public ChannelMetaData MetaData { get; set; }
			public long Time_100ps_999999900ps { get; set; }
			/// <summary>
			/// Number of samples read so far; next times are computed as Time_Top plus this count
			/// of steps.
			/// </summary>
			public long Csv_Count { get; set; }
			/// <summary>
			/// Reference start that all later times are measured from, so rounding does not build
			/// up over many steps.
			/// </summary>
			public long Time_Top { get; set; }
			public long Time_Top_100ps_999999900ps { get; set; }
			/// <summary>
			/// Last values read; they stay set between samples, which is what complement mode
			/// repeats.
			/// </summary>
			public double Value { get; set; } = double.NaN;
			public double Value_Max { get; set; } = double.NaN;
			public double Value_Min { get; set; } = double.NaN;

			public bool IsValidateValue()
			{
				return !double.IsNaN(this.Value);
			}

			public bool IsValidateValue_Max()
			{
				return !double.IsNaN(this.Value_Max);
			}

			public bool IsValidateValue_Min()
			{
				return !double.IsNaN(this.Value_Min);
			}

			/// <summary>
			/// True only when the cursor sits exactly at the given row time and its sample still
			/// exists. On the absolute axis a time past the channel's stop, or on the relative axis
			/// an index at or beyond the sample count, marks the cursor exhausted.
			/// </summary>
			public bool IsValidateTime(AxisMode axisMode, long time, long time_100ps_999999900ps, TimeRelativeZeroPos axisRelativeZeroPos)
			{
				if (this.Time != time || this.Time_100ps_999999900ps != time_100ps_999999900ps)
				{
					return false;
				}

				if (axisMode == AxisMode.Absolute)
				{
					if (time > this.MetaData._Time._Stop)
					{
						this.Time = long.MaxValue;
						return false;
					}
				}
				else
				{
					bool isStart = axisRelativeZeroPos == TimeRelativeZeroPos.Start;
					if (this.MetaData.Time2Index(this.Time, this.Time_100ps_999999900ps, isStart) >= this.MetaData._Data._Count)
					{
						this.Time = long.MaxValue;
						return false;
					}
				}
				return true;
			}

			/// <summary>
			/// Reads the sample at the cursor's time and moves the cursor IntervalCount samples
			/// forward. An index beyond the data marks the cursor exhausted and clears the values,
			/// so no stale value is shown.
			/// </summary>
			public void UpdateValue(AxisMode axisMode, TimeRelativeZeroPos axisRelativeZeroPos)
			{
				if (this.Time == long.MaxValue)
				{
					return;
				}

				long index;
				if (axisMode == AxisMode.Absolute)
				{
					// The absolute axis maps ticks to an index; the relative axis also uses the
					// remainder and the zero position.
					index = this.MetaData.DateTime2Index(this.Time);
				}
				else
				{
					bool isStart = axisRelativeZeroPos == TimeRelativeZeroPos.Start;
					index = this.MetaData.Time2Index(this.Time, this.Time_100ps_999999900ps, isStart);
				}

				bool isArea = this.MetaData._PlotType == "LINE_AREA" || this.MetaData._PlotType == "STEP_AREA_LOG" || this.MetaData._PlotType == "STEP_AREA_ANA";
				if (index >= this.MetaData._Data._Count)
				{
					this.Time = long.MaxValue;
					if (isArea)
					{
						this.Value_Max = double.NaN;
						this.Value_Min = double.NaN;
					}
					else
					{
						this.Value = double.NaN;
					}
					return;
				}

				if (isArea)
				{
					this.Value_Max = this.MetaData.GetValue_Envelope_Max(index);
					this.Value_Min = this.MetaData.GetValue_Envelope_Min(index);
				}
				else
				{
					this.Value = this.MetaData.GetValue(index);
				}

				this.Csv_Count += 1L;
				// The next time is measured from Time_Top as interval * IntervalCount * Csv_Count,
				// not by adding one step to the previous time, so floating error does not build up
				// over millions of samples.
				double elapsed = this.MetaData._Time._Interval._Interval * this.IntervalCount * this.Csv_Count;
				if (elapsed >= 0.0)
				{
					elapsed += 0.000000000050000000;
				}
				else
				{
					elapsed -= 0.000000000050000000;
				}

				// Elapsed time is split into whole milliseconds (as ticks) and the rest in 100 ps
				// units. With a 250 ns interval and Csv_Count 3, 0.00000075005 s gives 0 ms and
				// 7,500 units (750 ns).
				long milliseconds = (long)(elapsed * 1000.0);
				long ticks = milliseconds * 10000L;
				long fraction = (long)((elapsed - milliseconds / 1000.0) * 10000000000.0);
				this.Time_100ps_999999900ps = this.Time_Top_100ps_999999900ps + fraction;
				this.Time = this.Time_Top + ticks;
				// Whole milliseconds that built up in the remainder are carried into the ticks,
				// keeping the remainder below 10,000,000. A remainder of 12,000,000 moves 10,000
				// ticks into Time and leaves 2,000,000.
				this.Time += this.Time_100ps_999999900ps / 10000000L * 10000L;
				this.Time_100ps_999999900ps %= 10000000L;
			}
		}
	}
}
