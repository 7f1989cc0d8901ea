/*
 * Holds the state shared by every part of the time-series wave viewer, as a single instance
 * reached through GetInstance. LoadWave must run first. It reads the channel structure, loads or
 * builds the layout and the event collections, measures the channel intervals and picks the time
 * format strings. After that, the getters turn cursor positions into sample indexes, values and
 * display text, reading per-wave settings from LayoutMeta. SaveWave writes the layout and the
 * events back to disk. Each load or save refreshes the "Old" snapshots, and IsLayoutChange
 * compares the working copies against those snapshots to report unsaved edits.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using OxyPlot;
using OxyPlot.Annotations;
using OxyPlot.Axes;
using OxyPlot.Series;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.Utility.PlotUtility;
using System.IO;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using BRILAVEL.GENNECT.One.Common.Setting;
using Newtonsoft.Json;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Sealed singleton. The only instance is created by the static field below, so every caller
    /// shares the same layout, channels and events.
    /// </summary>
    public sealed class WaveViewerModel
    {
        /// <summary>
        /// Working layout for all split waves. Every per-wave getter and setter indexes its Wave
        /// table by wave number, so LoadWave must have filled it first.
        /// </summary>
        public LayoutMeta LayoutMeta { get; set; }

        /// <summary>
        /// Copy of LayoutMeta taken by the copy constructor after a load or a successful save.
        /// IsLayoutChange compares the working layout against it to detect unsaved edits.
        /// </summary>
        public LayoutMeta LayoutMetaOld { get; set; }

        /// <summary>
        /// Channel time series built from the channel metadata in LoadWave. Lookups elsewhere find
        /// a channel by matching Meta._Id against a channel id.
        /// </summary>
        private ChannelRepository channelRepositorys = new ChannelRepository();

        public ChannelRepository ChannelRepositorys
        {
            get
            {
                return channelRepositorys;
            }
            set
            {
                channelRepositorys = value;
            }
        }

        public ChannelStructure ChannelStructure { get; set; }

        public string TimeIncFormat { get; private set; }

        public string TimeAbsFormat { get; private set; }

        public string TimeIncFormatSingleLineForDisplay { get; private set; }

        public string TimeAbsFormatSingleLineForDisplay { get; private set; }

        public string TimeIncFormatMultiLineForDisplay { get; private set; }

        public string TimeAbsFormatMultiLineForDisplay { get; private set; }

        /// <summary>
        /// Reads and writes the focused wave number stored in the layout's display settings, so the
        /// focus is saved together with the layout.
        /// </summary>
        public int CurrentWaveNo
        {
            get
            {
                return this.LayoutMeta.Window.Display.Wave.Focus;
            }
            set
            {
                this.LayoutMeta.Window.Display.Wave.Focus = value;
            }
        }

        /// <summary>
        /// Arbitrary events, keyed by wave number and then by an inner key. When no event file
        /// exists, the inner keys are 0, 1 and 2, each with an empty list. SaveWave writes one JSON
        /// file per wave from this table.
        /// </summary>
        public Dictionary<int, Dictionary<int, List<ArbitralEvent>>> AnyEvent { get; set; } = new Dictionary<int, Dictionary<int, List<ArbitralEvent>>>();

        /// <summary>
        /// Snapshot of AnyEvent. It is built as separate objects, either by loading the file a
        /// second time or by a JSON round trip. Later edits to AnyEvent therefore never reach it,
        /// and IsLayoutChange can compare the two as JSON text.
        /// </summary>
        public Dictionary<int, Dictionary<int, List<ArbitralEvent>>> AnyEventOld { get; set; } = new Dictionary<int, Dictionary<int, List<ArbitralEvent>>>();

        /// <summary>
        /// Analysis events keyed by channel id. InitLayout and InitEventData add an entry for every
        /// channel, even an empty list, and SaveWave depends on that when it indexes the table by
        /// each channel's id.
        /// </summary>
        public Dictionary<string, List<EventBase>> AnalysisEvents { get; set; } = new Dictionary<string, List<EventBase>>();

        public Dictionary<string, List<EventBase>> AnalysisEventsOld { get; set; } = new Dictionary<string, List<EventBase>>();

        /// <summary>
        /// Plot models keyed by wave number. SetCursorValue uses them to find which channels share
        /// a value axis.
        /// </summary>
        public Dictionary<int, WaveViewerPlotModel> WaveViewerPlotModels { get; set; } = new Dictionary<int, WaveViewerPlotModel>();

        /// <summary>
        /// Span from the earliest to the latest tick over all channels, set in LoadWave.
        /// </summary>
        public TimeSpan WaveTimeSpan { get; private set; } = new TimeSpan(0);

        /// <summary>
        /// Smallest sampling interval in seconds over all channels. The initial value stays in
        /// place when there are no channels. Several formatters switch on it: at 1 s or more they
        /// drop milliseconds, and below 0.001 s they use the sub-second picosecond formatters.
        /// </summary>
        public double MinInterval { get; private set; } = 0.000000001;

        public string WaveRootFolder { get; set; }

        /// <summary>
        /// Set when any channel's interval category equals "EXTERNAL".
        /// </summary>
        public bool TypeExternal { get; private set; }

        /// <summary>
        /// Set when any channel's interval differs from the one before it in metadata order.
        /// </summary>
        public bool DiffInterval { get; private set; }

        /// <summary>
        /// The private constructor, together with the static field below, leaves waveViewerModel as
        /// the only instance.
        /// </summary>
        private WaveViewerModel()
        {

        }
        private static WaveViewerModel waveViewerModel = new WaveViewerModel();
        public static WaveViewerModel GetInstance()
        {
            return waveViewerModel;
        }

        /// <summary>
        /// Casts the wave's stored integer time-axis display format to AxisMode. The Get and Set
        /// pairs below all round-trip enums through integers in the same way.
        /// </summary>
        public AxisMode GetAbsoluteX(int wave_no)
        {
            AxisMode mode;

            mode = (AxisMode)this.LayoutMeta.Wave[wave_no].DisplaySet.TimeAxis.DisplayFormat;

            return mode;
        }

        public void SetAbsoluteX(int wave_no, AxisMode mode)
        {
            this.LayoutMeta.Wave[wave_no].DisplaySet.TimeAxis.DisplayFormat = (int)mode;
        }

        public AxisRelativeMode GetRelativeX(int wave_no)
        {
            AxisRelativeMode mode;
            mode = (AxisRelativeMode)this.LayoutMeta.Wave[wave_no].DisplaySet.TimeAxis.RelativeTimeDisplayFormat;
            return mode;
        }

        public void SetRelativeX(int wave_no, AxisRelativeMode mode)
        {
            this.LayoutMeta.Wave[wave_no].DisplaySet.TimeAxis.RelativeTimeDisplayFormat = (int)mode;
        }

        public TimeRelativeZeroPos GetTimeRelativeZeroPos(int wave_no)
        {
            TimeRelativeZeroPos mode;
            mode = (TimeRelativeZeroPos)this.LayoutMeta.Wave[wave_no].DisplaySet.TimeAxis.DisplayRelativeZeroPos;
            return mode;
        }

        public void SetTimeRelativeZeroPos(int wave_no, TimeRelativeZeroPos mode)
        {
            this.LayoutMeta.Wave[wave_no].DisplaySet.TimeAxis.DisplayRelativeZeroPos = (int)mode;
        }

        /// <summary>
        /// Combines the axis mode and the relative zero position into one event axis type. Absolute
        /// mode gives _Absolute. Relative mode gives _RelativeTrigger when zero is at the trigger,
        /// and _Relative otherwise.
        /// </summary>
        public TimeAxisType GetEventAxisType(int wave_no)
        {
            TimeAxisType et = TimeAxisType._Absolute;
            // GetInstance returns this same singleton, so these calls read this object's own
            // layout.
            if (WaveViewerModel.GetInstance().GetAbsoluteX(wave_no) == AxisMode._Absolute)
            {
                //絶対周期
                et = TimeAxisType._Absolute;
            }
            else
            {
                //相対周期
                if (WaveViewerModel.GetInstance().GetTimeRelativeZeroPos(wave_no) == TimeRelativeZeroPos._TriggerPosition)
                {
                    et = TimeAxisType._RelativeTrigger;
                }
                else
                {
                    et = TimeAxisType._Relative;
                }
            }
            return et;
        }

        public CsvChNameType GetCsvChName(int wave_no)
        {
            CsvChNameType mode;
            mode = (CsvChNameType)this.LayoutMeta.Wave[wave_no].DisplaySet.TimeAxis.DisplayCsvChName;
            return mode;
        }
        public void SetCsvChName(int wave_no, CsvChNameType mode)
        {
            this.LayoutMeta.Wave[wave_no].DisplaySet.TimeAxis.DisplayCsvChName = (int)mode;
        }

        public void SetDisplayChannelBold(int wave_no, bool bold)
        {
            this.LayoutMeta.Wave[wave_no].ChannelData.Bold = bold;
        }
        public bool GetDisplayChannelBold(int wave_no)
        {
            return this.LayoutMeta.Wave[wave_no].ChannelData.Bold;
        }

        public int GetChannelAxisMode(int wave_no)
        {
            return this.LayoutMeta.Wave[wave_no].DisplaySet.ValueAxis.DisplayFormat;
        }

        public void SetChannelAxisMode(int wave_no, int mode)
        {
            this.LayoutMeta.Wave[wave_no].DisplaySet.ValueAxis.DisplayFormat = mode;
        }

        /// <summary>
        /// Loads a wave folder and prepares all shared state. The steps run in this order: channel
        /// structure, then layout and events, then the title, then the channel scan, then the time
        /// span, then the format strings, then the layout snapshot. The channel structure must come
        /// first because InitLayout and InitEventData read its directories and channel list. Any
        /// exception shows a message box and returns false.
        /// </summary>
        public bool LoadWave(string root_path, LoggingProc loggingProc = null)
        {
            try
            {
                var file_path = Path.Combine(root_path, Constant.LayoutMetaFileName);

                // The latest-channel settings come from loggingProc only in _LoggingLatest mode.
                // In every other mode latestChannel stays null, and InitLayout then uses the
                // default visibility rule.
                var cMode = CommandArg.GetInstance().CommandMode;
                LatestChannel latestChannel = null;
                if (cMode == CommandMode._LoggingLatest && loggingProc != null)
                {
                    latestChannel = loggingProc.LatestChannel;
                }

                this.ChannelStructure = ChannelStructure.LoadChannelStructure(root_path, CommandArg.GetInstance().CommandMode);
                WaveRootFolder = root_path;

                // An existing layout file only needs its events loaded. Without one, InitLayout
                // builds a default layout and loads the events at the same time.
                if (File.Exists(file_path))
                {
                    this.LayoutMeta = LayoutMeta.LoadFromJson(file_path);

                    InitEventData(); //layout.jsonが無くてInitLayout（）を通っても、AnyEventは初期化が必要
                }
                else
                {
                    InitLayout(latestChannel);
                }

                // The title from the first common header replaces the layout title, and a null
                // title becomes an empty string. This runs before LayoutMetaOld is copied at the
                // end, so the replaced title does not count as an unsaved change.
                var commonHeaderUpdate = CommonHeaderUpdate.GetInstance();
                if (commonHeaderUpdate != null)
                {
                    if (commonHeaderUpdate.CommonHeaders != null && commonHeaderUpdate.CommonHeaders.Count > 0)
                    {
                        this.LayoutMeta.Title = commonHeaderUpdate.CommonHeaders[0].Title ?? string.Empty;
                        CommonHeaderUpdate.GetInstance().Title = this.LayoutMeta.Title;
                    }
                }

                double minInterval = double.MaxValue;
                TypeExternal = false;

                DiffInterval = false;
                double old_interval = double.MaxValue;
                double diff_interval = double.MaxValue;
                // One pass over the channels builds the repository entries, tracks the smallest
                // interval and sets both flags. Channels are appended to the repository, not
                // replacing what it already holds.
                for (int i = 0; i < this.ChannelStructure.ChannelMetaData.Count; i++)
                {
                    ChannelTimeSeriesExperiment channelTimeSeriesExperiment = new ChannelTimeSeriesExperiment(this.ChannelStructure.ChannelMetaData[i]);
                    minInterval = Math.Min(this.ChannelStructure.ChannelMetaData[i]._Time._Interval._Interval, minInterval);
                    ChannelRepositorys.Channels.Add(channelTimeSeriesExperiment);

                    if (this.ChannelStructure.ChannelMetaData[i]._Time._Interval._Category == "EXTERNAL")
                    {
                        TypeExternal = true;
                    }

                    // Each interval is compared with the previous one only from the second channel
                    // on. For intervals 0.001, 0.001 and 0.01, the third channel sets
                    // DiffInterval.
                    diff_interval = this.ChannelStructure.ChannelMetaData[i]._Time._Interval._Interval;
                    if (i >= 1 && old_interval != diff_interval)
                    {
                        DiffInterval = true;
                    }
                    old_interval = diff_interval;
                }

                // With no channels, minInterval remains double.MaxValue and MinInterval keeps its
                // initial value.
                if (minInterval != double.MaxValue)
                {
                    MinInterval = minInterval;
                }

                long start;
                long end;
                long trigger;
                // Returns the earliest start, latest end and trigger time over the channels as
                // DateTime ticks.
                ChannelRepositorys.GetMinMaxDateTimeTick(out start, out end, out trigger);

                WaveTimeSpan = new DateTime(end) - new DateTime(start);

                // The formats are chosen from the span between the trigger and the end, not from
                // the whole span. If that span is 2 hours, GetTimeIncFormat returns the
                // "hh-mm-ss.fff" pattern.
                var start2 = new DateTime(end) - new DateTime(trigger);
                TimeIncFormat = GetTimeIncFormat(start2);
                TimeAbsFormat = GetTimeAbsFormat(start2);
                TimeIncFormatMultiLineForDisplay = GetTimeIncFormatMultiLineForDisplay(start2);
                TimeAbsFormatMultiLineForDisplay = GetTimeAbsFormatMultiLineForDisplay(start2);

                // In _LoggingLatest mode the single-line formats come from the first channel's
                // interval instead of from the span. Without a usable first channel, the interval
                // defaults to 0.001 s, which selects the millisecond formats.
                if (CommandArg.GetInstance().CommandMode != CommandMode._LoggingLatest)
                {
                    TimeIncFormatSingleLineForDisplay = GetTimeIncFormatSingleLineForDisplay(start2);
                    TimeAbsFormatSingleLineForDisplay = GetTimeAbsFormatSingleLineForDisplay(start2);
                }
                else
                {
                    // ロガーモードの場合、チャンネル情報の書き換えが行われないためチャンネルの情報を見て計算させる
                    double intervalSec = 0.001;
                    if (ChannelStructure != null
                        && ChannelStructure.ChannelMetaData != null
                        && ChannelStructure.ChannelMetaData.Count > 0
                        && ChannelStructure.ChannelMetaData[0] != null
                        && ChannelStructure.ChannelMetaData[0]._Time != null
                        && ChannelStructure.ChannelMetaData[0]._Time._Interval != null)
                    {
                        intervalSec = this.ChannelStructure.ChannelMetaData[0]._Time._Interval._Interval;
                    }
                    TimeIncFormatSingleLineForDisplay = GetTimeIncFormatForLogging(intervalSec);
                    TimeAbsFormatSingleLineForDisplay = GetTimeAbsFormatForLogging(intervalSec, false);
                }
                // Takes the change-detection snapshot last, after the title update, so a freshly
                // loaded wave reports no change.
                LayoutMetaOld = new LayoutMeta(LayoutMeta);
            }
            catch (Exception e)
            {
                // Any failure while loading is reported with its message, and the caller gets
                // false.
                MessageBox.Show(string.Format("Load Error:{0}", e.Message));
                return false;
            }
            return true;
        }

        /// <summary>
        /// Writes the layout JSON first. If that fails, it warns and returns false without touching
        /// the event files. In _LoggingLatest mode only the layout is written, and the snapshots
        /// are not refreshed there.
        /// </summary>
        public bool SaveWave()
        {
            var path = Path.Combine(WaveRootFolder, Constant.LayoutMetaFileName);
            if (!LayoutMeta.SaveFromJson(LayoutMeta, path))
            {
                MsgBox.Warning(MessageBoxButtons.OK, TimeSeries.Properties.Resources.TS_MSG_WARN_SAVE_LAYOUT);

                return false;
            }

            // Each step returns false at its first failure. Files written before that point stay
            // on disk, and the snapshots stay unchanged if the failure happens in the wave loop.
            if (CommandArg.GetInstance().CommandMode != CommandMode._LoggingLatest)
            {
                foreach (var waveEventsData in this.AnyEvent)
                {
                    // Creates the event directory on first use, so saving works even when no event
                    // has been saved before.
                    if (!Directory.Exists(this.ChannelStructure.ArbEventsDir))
                    {
                        Directory.CreateDirectory(this.ChannelStructure.ArbEventsDir);
                    }

                    // Each wave's events go to a file named from EventsFileName formatted with the
                    // wave key.
                    path = Path.Combine(this.ChannelStructure.ArbEventsDir, string.Format(Constant.EventsFileName, waveEventsData.Key));
                    try
                    {
                        CommonUtility.SaveJsonToFile(waveEventsData.Value, path);
                    }
                    catch (Exception)
                    {
                        MsgBox.Warning(MessageBoxButtons.OK, TimeSeries.Properties.Resources.TS_MSG_WARN_SAVE_EVENT_FILE, Path.GetFileName(path));
                        return false;
                    }
                }

                // The JSON round trip gives AnyEventOld objects separate from AnyEvent, so later
                // edits to events do not change the snapshot.
                var json = CommonUtility.ToJson(this.AnyEvent);
                this.LayoutMetaOld = new LayoutMeta(LayoutMeta);
                AnyEventOld = CommonUtility.ToObject<Dictionary<int, Dictionary<int, List<ArbitralEvent>>>>(json);

                // Writes every channel's analysis events to ChannelEventFileName inside that
                // channel's data folder. The indexer requires an AnalysisEvents entry for every
                // channel, and the init methods guarantee one.
                for (int ch = 0; ch < this.ChannelStructure.ChannelMetaData.Count; ch++)
                {
                    var meta = this.ChannelStructure.ChannelMetaData[ch];
                    path = Path.Combine(Path.Combine(this.ChannelStructure.ChannelDataDir, meta._Id), Constant.ChannelEventFileName);
                    var json2 = JsonNetSerializer.Serialize(this.AnalysisEvents[meta._Id]);

                    try
                    {
                        // Opening the writer with false overwrites any existing file, and the
                        // using block closes it even if the write throws.
                        using (var sw = new StreamWriter(path, false, Encoding.GetEncoding("utf-8")))
                        {
                            sw.Write(json2);
                        }
                    }
                    catch (Exception)
                    {
                        MsgBox.Warning(MessageBoxButtons.OK, TimeSeries.Properties.Resources.TS_MSG_WARN_SAVE_EVENT_FILE, Path.GetFileName(path));
                        return false;
                    }

                    // The snapshot is rebuilt from the same JSON text with the type converters
                    // keyed on "type". Without them, entries deserialized as EventBase would not
                    // keep their concrete event and condition types.
                    List<JsonConverter> convs = new List<JsonConverter>();
                    convs.Add(new JsonNetEventBaseConverter("type"));
                    convs.Add(new JsonNetAnalysisConditionConverter("type"));
                    convs.Add(new JsonNetAlarmConditionConverter("type"));
                    AnalysisEventsOld[meta._Id] = JsonNetSerializer.Deserialize<List<EventBase>>(json2, convs);

                }
            }
            return true;
        }

        /// <summary>
        /// With check set, an unknown id returns null. Without it, the dictionary indexer throws
        /// for a missing id.
        /// </summary>
        public LayoutMeta.WaveObject.ChannelDataObject.ChannelObject GetChannelObject(int wave_no, string id, bool check = false)
        {
            if (check)
            {
                if (!this.LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary.ContainsKey(id))
                {
                    return null;
                }
            }
            return this.LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary[id];
        }

        /// <summary>
        /// Reads the channel value at an X position. In absolute mode pos is an OLE Automation
        /// date; in relative mode it is seconds. The channel metadata turns pos into a sample index
        /// and sets validate. The method returns NaN for a non-finite pos, an index outside 0 to
        /// _Count - 1, or a position the metadata marks as outside.
        /// </summary>
        public double GetAxisXValue(int wave_no, string id, double pos, out bool validate)
        {
            ChannelTimeSeriesExperiment channel = ChannelRepositorys.Channels.Find(x => x.Meta._Id == id);
            var meta = this.LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary[id];

            validate = false;
            bool outSide = false;
            if (double.IsInfinity(pos) || double.IsNaN(pos))
            {
                return double.NaN;
            }

            long cursorIndex = 0;

            if (GetAbsoluteX(wave_no) == AxisMode._Absolute)
            {
                var time = DateTime.FromOADate(pos);
                cursorIndex = channel.Meta.GetValidateDateIndex(time, out validate, out outSide);
            }
            else
            {
                // When zero sits at the trigger position, the metadata measures relative time from
                // the trigger sample instead of from the first sample.
                bool is_time_relative_zeropos_trigerpos = (this.GetTimeRelativeZeroPos(wave_no) == TimeRelativeZeroPos._TriggerPosition);

                cursorIndex = channel.Meta.GetValidateTimeIndex(pos, out validate, out outSide, is_time_relative_zeropos_trigerpos);
            }

            // This range check keeps GetValue from reading past the data. For example, with 1000
            // samples, index 1000 returns NaN.
            if (cursorIndex < 0 || cursorIndex >= channel.Meta._Data._Count)
            {
                return double.NaN;
            }

            if (!outSide)
            {
                return channel.Meta.GetValue(cursorIndex);
            }
            else
            {
                return double.NaN;
            }
        }

        /// <summary>
        /// Same lookup as GetAxisXValue, but it reads the envelope. A max_min of 0 selects the
        /// envelope maximum, and any other value selects the minimum.
        /// </summary>
        public double GetAxisXValue_MaxMin(int wave_no, string id, double pos, out bool validate, int max_min)
        {
            ChannelTimeSeriesExperiment channel = ChannelRepositorys.Channels.Find(x => x.Meta._Id == id);
            var meta = this.LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary[id];

            validate = false;
            bool outSide = false;
            if (double.IsInfinity(pos) || double.IsNaN(pos))
            {
                return double.NaN;
            }

            long cursorIndex = 0;

            if (GetAbsoluteX(wave_no) == AxisMode._Absolute)
            {
                var time = DateTime.FromOADate(pos);
                cursorIndex = channel.Meta.GetValidateDateIndex(time, out validate, out outSide);
            }
            else
            {
                bool is_time_relative_zeropos_trigerpos = (this.GetTimeRelativeZeroPos(wave_no) == TimeRelativeZeroPos._TriggerPosition);

                cursorIndex = channel.Meta.GetValidateTimeIndex(pos, out validate, out outSide, is_time_relative_zeropos_trigerpos);
            }

            if (cursorIndex < 0 || cursorIndex >= channel.Meta._Data._Count)
            {
                return double.NaN;
            }

            if (!outSide)
            {
                if (max_min == 0)
                {
                    return channel.Meta.GetValue_Envelope_Max(cursorIndex);
                }
                else
                {
                    return channel.Meta.GetValue_Envelope_Min(cursorIndex);
                }
            }
            else
            {
                return double.NaN;
            }
        }
        /// <summary>
        /// Returns the channel's plot type as stored in its metadata. wave_no is not read.
        /// </summary>
        public string GetAxisXValue_PlotType(int wave_no, string id)
        {
            ChannelTimeSeriesExperiment channel = ChannelRepositorys.Channels.Find(x => x.Meta._Id == id);
            return channel.Meta._PlotType;
        }
        /// <summary>
        /// Formats a Y value for display. First, the value's invariant "G" string is looked up in
        /// the channel's SpecialPlotValues, and a match returns the mapped text instead of a
        /// number. For example, 1.5 is looked up as "1.5". With format false, the plain invariant
        /// number is returned.
        /// </summary>
        public string GetAxisYValue(int wave_no, string id, double value, bool format = true)
        {
            ChannelTimeSeriesExperiment channel = ChannelRepositorys.Channels.Find(x => x.Meta._Id == id);
            var meta = this.LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary[id];

            var value_s = value.ToString("G", CultureInfo.InvariantCulture);
            if (channel.Meta.SpecialPlotValues.ContainsKey(value_s))
            {
                return channel.Meta.SpecialPlotValues[value_s];
            }

            if (format)
            {
                string prefix;

                double absValue = Math.Abs(value);

                // Scientific notation is forced only when there is no unit prefix and the
                // magnitude is at least 1e10. A value of 2e10 with an empty AuxUnit uses the E
                // branch even when DisplayType is Auto.
                bool autoDisplayFormat = false; //Auto表示用
                //1E10以上の場合は、科学表示にする
                if (meta.MetaInfo.AuxUnit == string.Empty && absValue >= 10000000000.0)//10E9
                {
                    autoDisplayFormat = true;
                }

                // DisplayType 0 means Auto. The format string is built as "{0:G" followed by
                // Resolution and AuxUnit, and TimeSeriesFormatter.Default interprets it.
                if (meta.MetaInfo.DisplayType == 0 && autoDisplayFormat == false)
                {//Auto表示
                    string axis_format = "{0:" + string.Format("{0}{1}{2}", "G", meta.MetaInfo.Resolution, meta.MetaInfo.AuxUnit) + "}";
                    //ベース単位が同じものであればなんでもよいが、TimeSpanFormat以外を使うとき、例外が発生するため
                    prefix = string.Format(TimeSeriesFormatter.Default, axis_format, value);
                }
                else
                {//科学表示
                    // Scientific branch. It uses "E" followed by DecimalPlaceNumber and AuxUnit,
                    // and is taken for a non-zero DisplayType or a large value without a prefix.
                    string axis_format = "{0:" + string.Format("{0}{1}{2}", "E", meta.MetaInfo.DecimalPlaceNumber, meta.MetaInfo.AuxUnit) + "}";
                    //ベース単位が同じものであればなんでもよいが、TimeSpanFormat以外を使うとき、例外が発生するため
                    prefix = string.Format(TimeSeriesFormatter.Default, axis_format, value);
                }

                // The result is the formatted number, a space, then the unit prefix and the unit
                // joined together.
                return string.Format("{0} {1}{2}", prefix, meta.MetaInfo.AuxUnit, meta.MetaInfo.Unit);
            }
            else
            {
                return value.ToString(CultureInfo.InvariantCulture);
            }
        }

        /// <summary>
        /// 桁数合わせを行うためのもの
        /// </summary>
        /// <param name="value"></param>
        /// <param name="unit"></param>
        /// <returns></returns>
        public string GetUnitValue(double value, string unit)
        {
            // The value is formatted by CommonUtility.GetExponentValue with 4 as its second
            // argument. The unit, when present, is appended in brackets, so a unit of "V" adds
            // "[V]".
            string retStr = CommonUtility.GetExponentValue(value, 4);
            if (!string.IsNullOrEmpty(unit))
            {
                retStr += string.Format("[{0}]", unit);
            }
            return retStr;
        }

        /// <summary>
        /// Returns the raw sample index for an X position, using the same absolute or relative
        /// conversion as GetAxisXValue. A non-finite pos gives 0. The result is not range-checked,
        /// so callers must handle indexes outside the data.
        /// </summary>
        public long GetAxisXIndex(int wave_no, string id, double pos)
        {
            ChannelTimeSeriesExperiment channel = ChannelRepositorys.Channels.Find(x => x.Meta._Id == id);
            var meta = this.LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary[id];

            if (double.IsInfinity(pos) || double.IsNaN(pos))
            {
                return 0;
            }

            if (GetAbsoluteX(wave_no) == AxisMode._Absolute)
            {
                var time = DateTime.FromOADate(pos);
                bool isOutSide;
                bool isValid;
                return channel.Meta.GetValidateDateIndex(time, out isValid, out isOutSide);
            }
            else
            {
                bool is_time_relative_zeropos_trigerpos = (this.GetTimeRelativeZeroPos(wave_no) == TimeRelativeZeroPos._TriggerPosition);
                bool isOutSide;
                bool isValid;

                return channel.Meta.GetValidateTimeIndex(pos, out isValid, out isOutSide, is_time_relative_zeropos_trigerpos);
            }

        }

        /// <summary>
        /// Cursors A, B and _HorizontalABCursor are stored per wave, with one value for each axis
        /// mode. Any other mode reads the given channel's HorizontalCursor slot at the mode's
        /// integer value minus 3, so mode value 3 reads slot 0. An empty id returns 0.
        /// </summary>
        public double GetCursorValue(int wave_no, CursorMode mode, AxisMode axisMode, string id = "")
        {
            switch (mode)
            {
                // Trace Cursor
                case CursorMode._A:
                case CursorMode._B:
                case CursorMode._HorizontalABCursor:
                    return this.LayoutMeta.Wave[wave_no].CursorData.Cursor[(int)mode][(int)axisMode];
                // AB Cursor
                default:
                    if (string.IsNullOrEmpty(id))
                    {
                        return 0;
                    }
                    return this.LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary[id].HorizontalCursor[(int)mode - 3];
            }

        }

        /// <summary>
        /// Trace cursors write one per-wave value for the given axis mode. The horizontal modes
        /// instead write the same value to every channel on the selected channel's Y axis, so all
        /// channels that share that axis show the cursor at one height.
        /// </summary>
        public void SetCursorValue(int wave_no, CursorMode mode, AxisMode axisMode, string id, double value)
        {
            switch (mode)
            {
                // Trace Cursor
                case CursorMode._A:
                case CursorMode._B:
                case CursorMode._HorizontalABCursor:
                    {
                        this.LayoutMeta.Wave[wave_no].CursorData.Cursor[(int)mode][(int)axisMode] = value;
                    }

                    break;

                // AB Cursor
                default:

                    // 選択中の表示チャンネルが属す軸のキー
                    AxisDataY selectingAxisDataY = WaveViewerPlotModels[wave_no].AxisDataManagerY.GetAxisDataByChannelId(id);
                    // 選択中の表示チャンネルが属す軸に属しているチャンネルのIDを取得
                    List<string> axisBelingChannelIds = WaveViewerPlotModels[wave_no].AxisDataManagerY.GetChannelIdsByAxisKey(selectingAxisDataY.Key);
                    // The channel ids come from the wave's plot model, so WaveViewerPlotModels
                    // must hold this wave before a horizontal cursor is set.
                    for (int i = 0; i < axisBelingChannelIds.Count; i++)
                    {
                        this.LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary[axisBelingChannelIds[i]].HorizontalCursor[(int)mode - 3] = value;
                    }
                    break;
            }
        }

        /// <summary>
        /// Snaps an axis position to the nearest sample of the channel. A null channel returns the
        /// position unchanged.
        /// </summary>
        public double GetAdjustAxis(AxisMode iabs, ChannelBase channelBase, double axis_value, TimeRelativeZeroPos iRelativeZeroPos)
        {
            if (channelBase == null)
            {
                return axis_value;
            }

            if (iabs == AxisMode._Absolute)// 絶対時刻
            {
                // Converts the interval to DateTime ticks at 10,000,000 per second. An interval of
                // 0.001 s gives 10,000 ticks per sample.
                var ticksPerTime = channelBase.Meta._Time._Interval._Interval * 10000000;
                // Rounds the offset from the channel start to a whole sample count. A position
                // 25,400 ticks after the start gives 2.54, which rounds to sample 3 and is
                // converted back to the OA date at start plus 30,000 ticks.
                var index = Math.Round((DateTimeAxis.ToDateTime(axis_value).Ticks - channelBase.Meta._Time._Start) / ticksPerTime);
                var times = channelBase.Meta._Time._Start + (long)(index * ticksPerTime);
                DateTime time = new DateTime(times);
                axis_value = time.ToOADate();
            }
            else
            {
                bool is_time_relative_zeropos_trigerpos = (iRelativeZeroPos == TimeRelativeZeroPos._TriggerPosition);

                if (channelBase.Meta._Time._Trigger._IsStart && is_time_relative_zeropos_trigerpos)
                {
                    // Relative positions are rounded to a multiple of the interval. For 0.0123 s
                    // with a 0.005 s interval, 2.46 rounds to 2, giving 0.01 s.
                    axis_value = Math.Round(axis_value / channelBase.Meta._Time._Interval._Interval) * channelBase.Meta._Time._Interval._Interval;
                }
                else
                {
                    axis_value = Math.Round(axis_value / channelBase.Meta._Time._Interval._Interval) * channelBase.Meta._Time._Interval._Interval;
                }
            }

            return axis_value;
        }

        /// <summary>
        /// Converts an event to an axis position. Arbitrary events already store their position in
        /// Time. Analysis events store a sample index, which is turned into seconds with the
        /// channel interval and, in absolute mode, into an OA date.
        /// </summary>
        public double GetEventPosition(AxisMode iabs, EventBase eventBase, TimeRelativeZeroPos iRelativeZeroPos)
        {
            if (eventBase.TypeEvent == EventType._Arbitral)
            {
                return (eventBase as ArbitralEvent).Time;
            }

            var analysis = eventBase as AnalysisEvent;
            ChannelTimeSeriesExperiment channel = ChannelRepositorys.Channels.Find(x => x.Meta._Id == analysis.ChannelId);

            var start = 0.0;

            bool is_time_relative_zeropos_trigerpos = (iRelativeZeroPos == TimeRelativeZeroPos._TriggerPosition);

            // Counting from the trigger applies only in relative mode with a start trigger and
            // trigger-zero display. For DataIndex 500, trigger sample 200 and a 0.001 s interval,
            // the position is 0.3 s instead of 0.5 s.
            if (iabs != AxisMode._Absolute && channel.Meta._Time._Trigger._IsStart && is_time_relative_zeropos_trigerpos)
            {
                start = ((analysis.DataIndex - channel.Meta._Time._Trigger._Start) * channel.Meta._Time._Interval._Interval);
            }
            else
            {
                start = ((analysis.DataIndex) * channel.Meta._Time._Interval._Interval);
            }

            // Absolute mode adds the offset in seconds, times 1e7 ticks, to the channel's start
            // ticks, then converts the result to the axis's double value.
            if (iabs == AxisMode._Absolute)// 絶対時刻
            {
                start = DateTimeAxis.ToDouble(new DateTime(channel.Meta._Time._Start + (long)(start * 1e7)));
            }

            return start;
        }

        /// <summary>
        /// Arbitrary events are not tied to a channel, so they use the smallest interval of all
        /// channels. Analysis events use the interval of their own channel.
        /// </summary>
        public double GetEventInterval(EventBase eventBase)
        {
            if (eventBase.TypeEvent == EventType._Arbitral)
            {
                return this.MinInterval;
            }

            var analysis = eventBase as AnalysisEvent;
            ChannelTimeSeriesExperiment channel = ChannelRepositorys.Channels.Find(x => x.Meta._Id == analysis.ChannelId);
            return channel.Meta._Time._Interval._Interval;
        }

        /// <summary>
        /// Formats an X position as time text according to the wave's axis mode. The absolute,
        /// relative time, index and relative seconds modes each have their own rules, and
        /// MinInterval decides the precision within each.
        /// </summary>
        public string GetTimeValue(int waveNo, double value, double interval, bool fullDate = false)
        {
            string ret;

            if (GetAbsoluteX(waveNo) == AxisMode._Absolute)
            {
                // error
                if (IsOADateValid(value))
                {
                    var time = DateTime.FromOADate(value);

                    // With fullDate set, whole-second data (MinInterval of 1 or more) omits
                    // milliseconds. Otherwise the single-line absolute format chosen at load time
                    // is used.
                    if (fullDate)
                    {
                        if (MinInterval >= 1)
                        {
                            ret = time.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
                        }
                        else
                        {
                            ret = time.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
                        }
                    }
                    else
                    {
                        ret = time.ToString(TimeAbsFormatSingleLineForDisplay, CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    ret = string.Empty;
                }
            }
            else if (LayoutMeta.Wave[waveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == (int)AxisRelativeMode._Time)
            {
                // ticks per seconds
                var start = new TimeSpan((long)(value * 10000000));
                // Below 1 ms sampling, the picosecond formatter is used because the TimeSpan text
                // stops at milliseconds.
                if (MinInterval < 0.001)
                {
                    ret = GetTimeValue_Relative_Auto_100ps_999999900ps(value, false);
                }
                else
                {
                    // TimeSpan custom formats print the magnitude without a sign, so the minus is
                    // prefixed here for negative offsets.
                    ret = (start < TimeSpan.Zero ? "-" : string.Empty) + start.ToString(TimeIncFormatSingleLineForDisplay, CultureInfo.InvariantCulture);
                }

            }
            else if (LayoutMeta.Wave[waveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == (int)AxisRelativeMode._Index)
            {
                // The half-step of 5e-11 before truncation guards against floating-point
                // shortfall. For value 0.003 and interval 0.001, the plain quotient is
                // 2.9999999999999996 and would truncate to 2; with the nudge the result is 3.
                // Negative values are nudged the other way.
                if (value >= 0) value += 0.00000000005;
                else value = value - 0.00000000005;
                double sample = value / interval;
                ret = string.Format("{0}", (long)sample);
            }
            else
            {
                // Seconds mode. Whole-second data shows no decimals, sub-millisecond data uses the
                // picosecond formatter with an "s" suffix, and anything else shows three decimals.
                // For example, 1.23456 with 0.01 s sampling gives "1.235s".
                if (MinInterval >= 1)
                {
                    ret = value.ToString("F0", CultureInfo.InvariantCulture) + "s";
                }
                else if (MinInterval < 0.001)
                {
                    ret = GetTimeValue_Relative_Sec_100ps_999999900ps(value, true);
                }
                else
                {
                    ret = value.ToString("F3", CultureInfo.InvariantCulture) + "s";
                }
            }

            return ret;
        }

        /// <summary>
        /// Formats the difference value_b minus value_a, using the same mode rules as GetTimeValue.
        /// </summary>
        public string GetTimeValue_Sajikan(int waveNo, double value_a, double value_b, double interval)
        {
            string ret = string.Empty;

            var work_value = value_b - value_a;

            if (GetAbsoluteX(waveNo) == AxisMode._Absolute)
            {
                // error
                if (IsOADateValid(work_value))
                {
                    var start = DateTime.FromOADate(value_b) - DateTime.FromOADate(value_a);

                    // An OA date difference is in days, so it is multiplied by 86,400 to get
                    // seconds. Half a day becomes 43,200 s and is shown as "12h0m0s".
                    if (MinInterval < 0.001)
                    {
                        // OA日付の差（日）を秒に換算する
                        ret = GetTimeValue_Relative_Auto_100ps_999999900ps(work_value * 86400.0, false);
                    }
                    else
                    {
                        ret = (start < TimeSpan.Zero ? "-" : string.Empty) + start.ToString(TimeIncFormatSingleLineForDisplay, CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    ret = string.Empty;
                }
            }
            else if (LayoutMeta.Wave[waveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == (int)AxisRelativeMode._Time)
            {
                // ticks per seconds
                var start = new TimeSpan((long)(work_value * 10000000));
                if (MinInterval < 0.001)
                {
                    ret = GetTimeValue_Relative_Auto_100ps_999999900ps(work_value, false);
                }
                else
                {
                    ret = (start < TimeSpan.Zero ? "-" : string.Empty) + start.ToString(TimeIncFormatSingleLineForDisplay, CultureInfo.InvariantCulture);
                }
            }
            else if (LayoutMeta.Wave[waveNo].DisplaySet.TimeAxis.RelativeTimeDisplayFormat == (int)AxisRelativeMode._Index)
            {
                // Same half-step nudge as in GetTimeValue, applied to the difference before
                // dividing by the interval to count samples.
                if (work_value >= 0) work_value += 0.00000000005;
                else work_value = work_value - 0.00000000005;
                double sample = work_value / interval;
                ret = string.Format("{0}", (long)sample);
            }
            else
            {
                if (MinInterval >= 1)
                {
                    ret = work_value.ToString("F0", CultureInfo.InvariantCulture) + "s";
                }
                else if (MinInterval < 0.001)
                {
                    ret = GetTimeValue_Relative_Sec_100ps_999999900ps(work_value, true);
                }
                else
                {
                    ret = work_value.ToString("F3", CultureInfo.InvariantCulture) + "s";
                }
            }

            return ret;
        }

        /// <summary>
        /// The dictionary indexer throws for an id the wave does not hold, so only a key stored
        /// with a null value reaches the empty-string branch.
        /// </summary>
        public string GetChannelName(int waveNo, string id)
        {
            var meta = this.LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary[id];

            if (meta != null)
            {
                return this.LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary[id].MetaInfo.ChannelName;
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Resets cursors A, B and the horizontal AB cursor on every split wave. The absolute value
        /// is the first channel's start time and the relative value is 0.
        /// </summary>
        public void LoggingValueReset()
        {
            //wave 1-4のカーソルを再初期化する
            for (int w_no = 0; w_no < Constant.WAVE_SPLIT_MAX; w_no++)
            {
                var wave = this.LayoutMeta.Wave[w_no];

                double value = DateTime.FromBinary(ChannelStructure.ChannelMetaData[0]._Time._Start).ToOADate();
                wave.CursorData.Cursor[(int)CursorMode._A] = new Dictionary<int, double>() { { (int)AxisMode._Absolute, value }, { (int)AxisMode._Relative, 0 } };
                wave.CursorData.Cursor[(int)CursorMode._B] = new Dictionary<int, double>() { { (int)AxisMode._Absolute, value }, { (int)AxisMode._Relative, 0 } };
                wave.CursorData.Cursor[(int)CursorMode._HorizontalABCursor] = new Dictionary<int, double>() { { (int)AxisMode._Absolute, value }, { (int)AxisMode._Relative, 0 } };
            }
        }

        /// <summary>
        /// Follows the same steps as GetAxisYValue: a special-value lookup, then Auto or scientific
        /// format, then the unit suffix.
        /// </summary>
        public string GetTraceValue(int wave_no, string id, double value, bool format = true)
        {
            ChannelTimeSeriesExperiment channel = ChannelRepositorys.Channels.Find(x => x.Meta._Id == id);
            var meta = this.LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary[id];

            var value_s = value.ToString("G", CultureInfo.InvariantCulture);
            if (channel.Meta.SpecialPlotValues.ContainsKey(value_s))
            {
                return channel.Meta.SpecialPlotValues[value_s];
            }

            if (format)
            {
                string prefix;

                double absValue = Math.Abs(value);

                bool autoDisplayFormat = false; // Auto表示用
                //1E10以上の場合は、科学表示にする
                if (meta.MetaInfo.AuxUnit == string.Empty && absValue >= 10000000000.0)//10E9
                {
                    autoDisplayFormat = true;
                }

                if (meta.MetaInfo.DisplayType == 0 && autoDisplayFormat == false)
                {//Auto表示
                    string axis_format = "{0:" + string.Format("{0}{1}{2}", "G", meta.MetaInfo.Resolution, meta.MetaInfo.AuxUnit) + "}";
                    //ベース単位が同じものであればなんでもよいが、TimeSpanFormat以外を使うとき、例外が発生するため
                    prefix = string.Format(TimeSeriesFormatter.Default, axis_format, value);

                }
                else
                {//科学表示
                    string axis_format = "{0:" + string.Format("{0}{1}{2}", "E", meta.MetaInfo.DecimalPlaceNumber, meta.MetaInfo.AuxUnit) + "}";
                    //ベース単位が同じものであればなんでもよいが、TimeSpanFormat以外を使うとき、例外が発生するため
                    prefix = string.Format(TimeSeriesFormatter.Default, axis_format, value);
                }

                return string.Format("{0} {1}{2}", prefix, meta.MetaInfo.AuxUnit, meta.MetaInfo.Unit);
            }
            else
            {
                return value.ToString(CultureInfo.InvariantCulture);
            }
        }

        /// <summary>
        /// Reports unsaved edits by checking the layout first, then the arbitrary events, then the
        /// analysis events. The events are compared as serialized JSON text, so a change in any
        /// event's content counts even when the dictionaries are different instances.
        /// </summary>
        public bool IsLayoutChange()
        {
            // テーブルの変更チェック
            if (LayoutMeta != LayoutMetaOld)
            {
                return true;
            }

            var json = CommonUtility.ToJson(this.AnyEvent);
            var jsonOld = CommonUtility.ToJson(this.AnyEventOld);

            if (json != jsonOld)
            {
                return true;
            }

            //分析イベント
            var json2 = JsonNetSerializer.Serialize(this.AnalysisEvents);
            var jsonOld2 = JsonNetSerializer.Serialize(this.AnalysisEventsOld);

            if (json2 != jsonOld2)
            {
                return true;
            }

            return false;
        }



        /// <summary>
        /// Formats seconds as the shortest d/h/m/s text, or as a single sub-second unit down to 100
        /// ps steps. For example, 3725.5 gives "1h2m5.500s", and with min_kaigyou set a line break
        /// goes before the seconds: "1h2m\r\n5.500s".
        /// </summary>
        public string GetTimeValue_Relative_Auto_100ps_999999900ps(double value, bool min_kaigyou)
        {
            string temp = string.Empty;
            // The sign is taken off and emitted as a prefix, so the digit arithmetic below only
            // handles non-negative values.
            if (value < 0)
            {
                value = value * -1;
                temp += "-";
            }

            //秒以下を丸めて、100ps単位にする
            double value1 = value;
            // The fraction of a second is rounded to units of 100 ps. Adding half a unit (5e-11 s)
            // and scaling by 1e10 means the later truncation rounds to the nearest unit. For
            // 0.0015 s this gives 15,000,000 units.
            var start_sec_under = value1 % 1;
            start_sec_under = start_sec_under + 0.00000000005;//100ps単位に四捨五入して丸める
            start_sec_under = start_sec_under * 10000000000;

            // The whole seconds are split into days, hours, minutes and seconds using 86,400,
            // 3,600 and 60.
            int su = (int)value1;
            var su_day = su / 86400;
            var su1 = su % 86400;
            var su_hour = su1 / 3600;
            var su2 = su1 % 3600;
            var su_min = su2 / 60;
            var su_sec = su2 % 60 / 1;

            // In units of 100 ps: dividing by 10^7 gives milliseconds, the next 10^4 gives
            // microseconds, the next 10 gives nanoseconds, and the final digit times 100 gives
            // picoseconds. For 15,000,000 units that is 1 ms and 500 us, which the ms branch shows
            // as "1.500ms".
            ulong us = (ulong)start_sec_under;
            // 秒以下を変換
            //seconds under
            var su_under_gigasec = us / 10000000;
            var su_3 = us % 10000000;
            var su_under_megasec = su_3 / 10000;
            var su_6 = su_3 % 10000;
            var su_king_sec = su_6 / 10;
            var su_under_sec = (su_6 % 10) * 100;

            // Larger units appear only when they or a larger one are non-zero, so 43,200 s shows
            // "12h0m" before the seconds, and 5 s shows no hour or minute part.
            if (su_day > 0)
            {
                temp = temp + su_day.ToString() + "d";
            }
            if (su_day > 0 || su_hour > 0)
            {
                temp = temp + su_hour.ToString()     + "h";
            }
            if (su_day > 0 || su_hour > 0 || su_min > 0)
            {
                temp = temp + su_min.ToString()      + "m";
            }

            // 秒以上の値がある場合は秒まで表示
            if (su_day > 0 || su_hour > 0 || su_min > 0 || su_sec > 0)
            {
                if (min_kaigyou == true)
                {
                    if (su_day > 0 || su_hour > 0 || su_min > 0)
                    {
                        temp = temp + "\r\n";
                    }
                }
                temp = temp + su_sec.ToString();
                // Sub-second groups are written as three digits and stop at the last non-zero
                // group. For example, 5.5 s gives "5.500s", not "5.500000000000s".
                if (su_under_gigasec > 0 || su_under_megasec > 0 || su_king_sec > 0 || su_under_sec > 0)
                {
                    //必要部分のみ表示する
                    temp = temp + ".";
                    temp = temp + su_under_gigasec.ToString("D3");
                    if (su_under_megasec > 0 || su_king_sec > 0 || su_under_sec > 0)
                    {
                        temp = temp + su_under_megasec.ToString("D3");
                    }
                    if (su_king_sec > 0 || su_under_sec > 0)
                    {
                        temp = temp + su_king_sec.ToString("D3");
                    }
                    if (su_under_sec > 0)
                    {
                        temp = temp + su_under_sec.ToString("D3");
                    }
                }
                temp = temp + "s";

            }
            else if (su_under_gigasec > 0)
            {
                // Without whole seconds, the largest non-zero sub-second unit becomes the integer
                // part, and the smaller groups follow the decimal point.
                temp = temp + su_under_gigasec.ToString();
                if (su_under_megasec > 0 || su_king_sec > 0 || su_under_sec > 0)
                {
                    temp = temp + ".";
                    temp = temp + su_under_megasec.ToString("D3");
                }
                if (su_king_sec > 0 || su_under_sec > 0)
                {
                    temp = temp + su_king_sec.ToString("D3");
                }
                if (su_under_sec > 0)
                {
                    temp = temp + su_under_sec.ToString("D3");
                }
                temp = temp + "ms";
            }
            else if (su_under_megasec > 0)
            {
                temp = temp + su_under_megasec.ToString();
                if (su_king_sec > 0 || su_under_sec > 0)
                {
                    temp = temp + ".";
                    temp = temp + su_king_sec.ToString("D3");
                }
                if (su_under_sec > 0)
                {
                    temp = temp + su_under_sec.ToString("D3");
                }
                temp = temp + "us";
            }
            else if (su_king_sec > 0)
            {
                temp = temp + su_king_sec.ToString();
                if (su_under_sec > 0)
                {
                    temp = temp + ".";
                    temp = temp + su_under_sec.ToString("D3");
                }
                temp = temp + "ns";
            }
            else
            {
                // At this point only picoseconds can be non-zero. For example, 2e-10 s gives
                // "200ps", and exactly 0 gives "0s".
                temp = temp + su_under_sec.ToString();
                if (su_under_sec != 0)
                {
                    temp = temp + "ps";
                }
                else
                {
                    temp = temp + "s";
                }
            }
            return temp;
        }

        /// <summary>
        /// Always prints whole seconds, plus the sub-second groups cut at the last non-zero one.
        /// For example, 1.25 gives "1.250" and 0.0000015 gives "0.000001500". The "s" suffix is
        /// added only when s_flag is set.
        /// </summary>
        public string GetTimeValue_Relative_Sec_100ps_999999900ps(double value,bool s_flag)
        {
            string temp = string.Empty;
            if (value < 0)
            {
                value = value * -1;
                temp += "-";
            }

            //秒以下を丸めて、100ps単位にする
            double value1 = value;
            var start_sec_under = value1 % 1;
            start_sec_under = start_sec_under + 0.00000000005;//100ps単位に四捨五入して丸める
            start_sec_under = start_sec_under * 10000000000;

            int su = (int)value1;
            ulong us = (ulong)start_sec_under;
            // 秒以下を変換
            //seconds under
            var su_under_gigasec = us / 10000000;
            var su_3 = us % 10000000;
            var su_under_megasec = su_3 / 10000;
            var su_6 = su_3 % 10000;
            var su_king_sec = su_6 / 10;
            var su_under_sec = (su_6 % 10) * 100;

            temp = temp + su.ToString();      //秒
            if (su_under_gigasec > 0ul || su_under_megasec > 0ul || su_king_sec > 0ul || su_under_sec > 0ul)
            {
                //必要部分のみ表示する
                temp = temp + ".";
                temp = temp + su_under_gigasec.ToString("D3");
                if (su_under_megasec > 0ul || su_king_sec > 0ul || su_under_sec > 0ul)
                {
                    temp = temp + su_under_megasec.ToString("D3");
                }
                if (su_king_sec > 0ul || su_under_sec > 0ul)
                {
                    temp = temp + su_king_sec.ToString("D3");
                }
                if (su_under_sec > 0ul)
                {
                    temp = temp + su_under_sec.ToString("D3");
                }
            }
            if (s_flag==true)
            {
                temp = temp + "s";
            }
            return temp;
        }



        /// <summary>
        /// Builds the default layout when no layout file exists. It creates WAVE_SPLIT_MAX waves,
        /// each with one ChannelObject per channel, default cursors, grid and cursor styles, and
        /// the wave's arbitrary events. It also loads the analysis events while building wave 0.
        /// </summary>
        private void InitLayout(LatestChannel latestChannel)
        {
            this.LayoutMeta = new LayoutMeta();

            // The current time is read once and used as the absolute cursor start for every wave
            // whose first channel has a start value of 0.
            DateTime index = DateTime.Now;

            // Use latest channel時に可視状態にするチャンネルの数
            var initialVisibleCount = GetInitialVisibleCount(latestChannel, out bool isExistLatestChannel);

            // Counts the channels made visible so far in wave 0, to cap visibility at
            // SELECT_CHANNEL_MAX.
            int visibleCount = 0;

            for (var w_no = 0; w_no < Constant.WAVE_SPLIT_MAX; w_no++)
            {
                var wave = new LayoutMeta.WaveObject();
                var channelDictionary = wave.ChannelData.ChannelDictionary;

                wave.DisplaySet.General.Title.Title = string.Format(Resources.TS_TXT_FORMAT_WAVE_TITLE, w_no + 1);

                for (var i = 0; i < this.ChannelStructure.ChannelMetaData.Count; i++)
                {
                    var meta = this.ChannelStructure.ChannelMetaData[i];
                    var cObj = new LayoutMeta.WaveObject.ChannelDataObject.ChannelObject();

                    cObj.MetaInfo.Unit = meta._Value._Unit;
                    cObj.MetaInfo.AuxUnit = meta._Value._UnitPrefix;

                    cObj.MetaInfo.ChannelColor = meta._Color._R + meta._Color._G + meta._Color._B;
                    cObj.MetaInfo.ChannelID = meta._Id;
                    cObj.MetaInfo.ChannelIdName = meta._IdName;
                    cObj.MetaInfo.ChannelName = meta._Name;
                    cObj.MetaInfo.DisplayType = meta._Value._DisplayType;
                    cObj.MetaInfo.Resolution = meta._Value._Resolution;
                    cObj.MetaInfo.DecimalPlaceNumber = meta._Value._DecimalPlaceNumber;
                    cObj.MetaInfo.ModelName = meta._Instrument.ModelAndSerial;
                    cObj.MetaInfo.IsAxisAutoScale = meta._Value._IsAxisAutoScale;
                    cObj.MetaInfo.IsAxisDefaultVisible = false;
                    // The default Y axis name comes from GetDefaultNameAxisY, which is given the
                    // unit, the id name and the instrument model and serial.
                    cObj.MetaInfo.AixsName = GetDefaultNameAxisY(meta._Value._Unit, meta._IdName, meta._Instrument.ModelAndSerial);
                    cObj.MetaInfo.Lower = meta._Value._Lower;
                    cObj.MetaInfo.Upper = meta._Value._Upper;
                    cObj.MetaInfo.ChannelPlotType = meta._PlotType;

                    // The first channel in metadata order becomes the focused channel of every
                    // wave.
                    if (i == 0)
                    {
                        wave.ChannelData.FocusChannel = meta._Id;
                    }

                    cObj.Selected = false;

                    //表示設定
                    if (w_no == 0)
                    {
                        // use latest channel用の設定
                        if (isExistLatestChannel)
                        {
                            // Latest-channel entries are matched by model, serial and id name
                            // joined with "#".
                            var channelKey = $"{meta._Instrument._Model}#{meta._Instrument._Serial}#{meta._IdName}";

                            // GetInitialVisibleCount returns 0 on each of its paths, so the else
                            // branch below decides visibility here as well.
                            if (initialVisibleCount > 0)
                            {
                                if (latestChannel.InfoMap.ContainsKey(channelKey))
                                {
                                    // use latest channel用のチャンネル色にする
                                    if (GennectOneCommonUserSetting.LoadSetting().TimeSeries.LoggingUseLatestDisplayColor == true)
                                    {
                                        cObj.MetaInfo.ChannelColor = latestChannel.InfoMap[channelKey].Color;
                                    }

                                    // use latest channel用の可視設定
                                    cObj.Visible = visibleCount < Constant.SELECT_CHANNEL_MAX && latestChannel.InfoMap[channelKey].Visible;

                                    // use latest channel用の選択中設定
                                    cObj.Selected = visibleCount < Constant.SELECT_CHANNEL_MAX && latestChannel.InfoMap[channelKey].Selected;
                                }
                                else
                                {
                                    cObj.Visible = false;
                                    cObj.Selected = false;
                                }
                            }
                            else
                            {
                                // 規定数表示 かつ 上限を超えている場合、invisible設定
                                if (i >= Constant.SELECT_CHANNEL_MAX)
                                {
                                    cObj.Visible = false;
                                }
                                else
                                {
                                    cObj.Visible = visibleCount < Constant.SELECT_CHANNEL_MAX ? true : false;
                                    cObj.Selected = visibleCount < Constant.SELECT_CHANNEL_MAX ? true : false;
                                }

                                // When a latest-channel entry matches and the user setting allows
                                // it, only the entry's color is applied. Visibility still follows
                                // the first-N rule.
                                if (latestChannel.InfoMap.ContainsKey(channelKey) && GennectOneCommonUserSetting.LoadSetting().TimeSeries.LoggingUseLatestDisplayColor == true)
                                {
                                    cObj.MetaInfo.ChannelColor = latestChannel.InfoMap[channelKey].Color;
                                }
                            }
                        }
                        else
                        {
                            // 規定数表示 かつ 上限を超えている場合、invisible設定
                            if (i >= Constant.SELECT_CHANNEL_MAX)
                            {
                                cObj.Visible = false;
                            }
                            else
                            {
                                // visibleCount can only count earlier channels, so in practice the
                                // first SELECT_CHANNEL_MAX channels become visible and selected.
                                // With a limit of 4 and six channels, channels 0 to 3 are shown
                                // and channels 4 and 5 are hidden.
                                cObj.Visible = visibleCount < Constant.SELECT_CHANNEL_MAX ? true : false;
                                cObj.Selected = visibleCount < Constant.SELECT_CHANNEL_MAX ? true : false;
                            }
                        }

                        if (cObj.Visible)
                        {
                            visibleCount++;
                        }

                        // Loading the analysis events here, inside the wave 0 branch, reads each
                        // channel's file once rather than once per wave. The snapshot is
                        // deserialized separately so it does not share objects with the working
                        // list.
                        var path = Path.Combine(Path.Combine(this.ChannelStructure.ChannelDataDir, meta._Id), Constant.ChannelEventFileName);
                        if (File.Exists(path))
                        {
                            var events = string.Empty;
                            using (var sr = new StreamReader(path, Encoding.GetEncoding("utf-8")))
                            {
                                events = sr.ReadToEnd();
                            }

                            List<JsonConverter> convs = new List<JsonConverter>();
                            convs.Add(new JsonNetEventBaseConverter("type"));
                            convs.Add(new JsonNetAnalysisConditionConverter("type"));
                            convs.Add(new JsonNetAlarmConditionConverter("type"));
                            this.AnalysisEvents[meta._Id] = JsonNetSerializer.Deserialize<List<EventBase>>(events, convs);
                            AnalysisEventsOld[meta._Id] = JsonNetSerializer.Deserialize<List<EventBase>>(events, convs);
                        }

                        // A channel without an event file still gets empty lists, so SaveWave can
                        // index every channel id.
                        if (!this.AnalysisEvents.ContainsKey(meta._Id))
                        {
                            this.AnalysisEvents[meta._Id] = new List<EventBase>();
                            AnalysisEventsOld[meta._Id] = new List<EventBase>();
                        }
                    }
                    else
                    {
                        // In the other split waves only the first channel is visible and selected,
                        // so each of them opens with one trace.
                        if (i == 0)  // 先頭チャンネルは分割ウィンドウでも表示しておく。仕様。
                        {
                            cObj.Visible = true;
                            cObj.Selected = true;
                        }
                        else
                        {
                            cObj.Visible = false;
                        }
                    }

                    // カーソルの初期値設定
                    var center = (meta._Value._Upper + meta._Value._Lower) / 2.0;
                    // Both horizontal cursors start halfway between the channel's lower and upper
                    // limits. For limits of -10 and 10, both start at 0.
                    cObj.HorizontalCursor[0] = center;
                    cObj.HorizontalCursor[1] = center;

                    cObj.StartTrigger.Trigger = meta._Time._Trigger._IsStart;
                    cObj.StartTrigger.ToriggerPosition = meta._Time._Trigger._Start;

                    cObj.StopTrigger.Trigger = meta._Time._Trigger._IsStop;
                    cObj.StopTrigger.ToriggerPosition = meta._Time._Trigger._Stop;

                    channelDictionary[cObj.MetaInfo.ChannelID] = cObj;
                }

                // The default trace cursors are based on the first channel's start time and
                // trigger.
                var maine = this.ChannelStructure.ChannelMetaData[0];
                double startTime = DateTime.FromBinary(maine._Time._Start).ToOADate();
                double triggerPos = 0.0;

                // The relative cursor starts at the first sample as seen from the trigger. For a
                // 0.001 s interval and a start trigger at sample 200, it is placed at -0.2 s.
                if (maine._Time._Trigger._IsStart)
                {
                    triggerPos = maine.Interval() * (0 - maine._Time._Trigger._Start);
                }
                else if (maine._Time._Trigger._IsStop)
                {
                    triggerPos = maine.Interval() * (0 - maine._Time._Trigger._Stop);
                }

                // A zero start tick has no real start time, so the current time is used for the
                // absolute cursor.
                if (maine._Time._Start == 0)
                {
                    startTime = index.ToOADate();
                }

                wave.CursorData.Cursor[(int)CursorMode._A] = new Dictionary<int, double>() { { (int)AxisMode._Absolute, startTime }, { (int)AxisMode._Relative, triggerPos } };
                wave.CursorData.Cursor[(int)CursorMode._B] = new Dictionary<int, double>() { { (int)AxisMode._Absolute, startTime }, { (int)AxisMode._Relative, triggerPos } };
                wave.CursorData.Cursor[(int)CursorMode._HorizontalABCursor] = new Dictionary<int, double>() { { (int)AxisMode._Absolute, startTime }, { (int)AxisMode._Relative, triggerPos } };
                wave.DisplaySet.TimeAxis.GridLine.LineStyle = 2;
                wave.DisplaySet.TimeAxis.GridLine.LineColor = "808080";
                wave.DisplaySet.TimeAxis.AuxiliaryGridLine.LineStyle = 2;
                wave.DisplaySet.TimeAxis.AuxiliaryGridLine.LineColor = "808080";

                wave.DisplaySet.ValueAxis.GridLine.LineStyle = 0;
                wave.DisplaySet.ValueAxis.GridLine.LineColor = "808080";
                wave.DisplaySet.ValueAxis.AuxiliaryGridLine.LineStyle = 2;
                wave.DisplaySet.ValueAxis.AuxiliaryGridLine.LineColor = "808080";

                wave.DisplaySet.Cursor.TraceCursor.LineStyle = 1;
                wave.DisplaySet.Cursor.ABCursor.LineStyle = 1;
                wave.DisplaySet.Cursor.HorizontalABCursor.LineStyle = 1;

                Dictionary<int, List<ArbitralEvent>> anyCursor = null;
                Dictionary<int, List<ArbitralEvent>> anyCursorOld = null;

                // A wave's event file is read twice to give the working table and the snapshot
                // separate objects. A missing file, or one that loads as null, leaves three empty
                // lists under keys 0, 1 and 2.
                var jsonPath = Path.Combine(this.ChannelStructure.ArbEventsDir, string.Format(Constant.EventsFileName, w_no));
                if (File.Exists(jsonPath))
                {
                    anyCursor = CommonUtility.LoadJsonFromFile<Dictionary<int, List<ArbitralEvent>>>(jsonPath);
                    anyCursorOld = CommonUtility.LoadJsonFromFile<Dictionary<int, List<ArbitralEvent>>>(jsonPath);
                }

                if (anyCursor == null)
                {
                    anyCursor = new Dictionary<int, List<ArbitralEvent>>()
                    {
                        { 0, new List<ArbitralEvent>() },
                        { 1, new List<ArbitralEvent>() },
                        { 2, new List<ArbitralEvent>() },
                    };
                    anyCursorOld = new Dictionary<int, List<ArbitralEvent>>()
                    {
                        { 0, new List<ArbitralEvent>() },
                        { 1, new List<ArbitralEvent>() },
                        { 2, new List<ArbitralEvent>() },
                    };
                }

                this.AnyEvent[w_no] = anyCursor;
                AnyEventOld[w_no] = anyCursorOld;

                this.LayoutMeta.Wave[w_no] = wave;
            }

            // Only a snapshot of the fresh layout; LoadWave takes a new one again after updating
            // the title.
            this.LayoutMetaOld = new LayoutMeta(LayoutMeta);
        }

        /// <summary>
        /// Used when the layout file already exists. It fills AnyEvent and AnalysisEvents and their
        /// snapshots the same way InitLayout does, but leaves the layout untouched.
        /// </summary>
        private void InitEventData()
        {
            // 任意 event
            for (int w_no = 0; w_no < Constant.WAVE_SPLIT_MAX; w_no++)
            {
                Dictionary<int, List<ArbitralEvent>> anyCursor = null;
                Dictionary<int, List<ArbitralEvent>> anyCursorOld = null;

                // Each wave's event file is loaded twice, so AnyEvent and AnyEventOld hold
                // separate objects that compare equal right after loading.
                var jsonPath = Path.Combine(this.ChannelStructure.ArbEventsDir, string.Format(Constant.EventsFileName, w_no));
                if (File.Exists(jsonPath))
                {
                    anyCursor = CommonUtility.LoadJsonFromFile<Dictionary<int, List<ArbitralEvent>>>(jsonPath);
                    anyCursorOld = CommonUtility.LoadJsonFromFile<Dictionary<int, List<ArbitralEvent>>>(jsonPath);
                }

                if (anyCursor == null)
                {
                    anyCursor = new Dictionary<int, List<ArbitralEvent>>()
                    {
                        { 0, new List<ArbitralEvent>() },
                        { 1, new List<ArbitralEvent>() },
                        { 2, new List<ArbitralEvent>() },
                    };
                    anyCursorOld = new Dictionary<int, List<ArbitralEvent>>()
                    {
                        { 0, new List<ArbitralEvent>() },
                        { 1, new List<ArbitralEvent>() },
                        { 2, new List<ArbitralEvent>() },
                    };
                }

                this.AnyEvent[w_no] = anyCursor;
                AnyEventOld[w_no] = anyCursorOld;
            }

            // 分析event
            for (int ch = 0; ch < this.ChannelStructure.ChannelMetaData.Count; ch++)
            {
                var meta = this.ChannelStructure.ChannelMetaData[ch];
                var path = Path.Combine(Path.Combine(this.ChannelStructure.ChannelDataDir, meta._Id), Constant.ChannelEventFileName);
                if (File.Exists(path))
                {
                    var events = string.Empty;
                    using (var sr = new StreamReader(path, Encoding.GetEncoding("utf-8")))
                    {
                        events = sr.ReadToEnd();
                    }

                    List<JsonConverter> convs = new List<JsonConverter>();
                    convs.Add(new JsonNetEventBaseConverter("type"));
                    convs.Add(new JsonNetAnalysisConditionConverter("type"));
                    convs.Add(new JsonNetAlarmConditionConverter("type"));
                    this.AnalysisEvents[meta._Id] = JsonNetSerializer.Deserialize<List<EventBase>>(events, convs);
                    AnalysisEventsOld[meta._Id] = JsonNetSerializer.Deserialize<List<EventBase>>(events, convs);
                }

                // Adds empty lists for channels without an event file, so later code can index
                // every channel id.
                if (!this.AnalysisEvents.ContainsKey(meta._Id))
                {
                    this.AnalysisEvents[meta._Id] = new List<EventBase>();
                    AnalysisEventsOld[meta._Id] = new List<EventBase>();
                }
            }
        }

        /// <summary>
        /// Use latest channel有効でチャンネルチャート初期化の場合の、最初に可視状態にするチャンネルの数を返す
        /// </summary>
        /// <param name="latestChannel"></param>
        /// <param name="isExistLatestChannel">Use latest channelファイルが存在するか</param>
        /// <returns></returns>
        private int GetInitialVisibleCount(LatestChannel latestChannel, out bool isExistLatestChannel)
        {      
            // Returns 0 on every path. Only isExistLatestChannel varies: it is true when there is
            // at least one channel and the latest-channel map is non-empty.
            int initialVisibleCount = 0;
            isExistLatestChannel = false;

            if (this.ChannelStructure == null
                || this.ChannelStructure.ChannelMetaData == null
                || this.ChannelStructure.ChannelMetaData.Count == 0)
            {
                return initialVisibleCount;
            }

            if (latestChannel == null
                || latestChannel.InfoMap == null
                || latestChannel.InfoMap.Count == 0)
            {
                return initialVisibleCount;
            }

            isExistLatestChannel = true;

            return initialVisibleCount;
        }

        /// <summary>
        /// Picks a TimeSpan custom format by the largest whole unit in the span, with '-' and '.'
        /// escaped as literals. For example, 90 s selects "mm-ss.fff", which prints "01-30.000".
        /// </summary>
        private static string GetTimeIncFormat(TimeSpan timeSpan)
        {
            if (timeSpan.TotalDays >= 1)
            {
                return "d\\-hh\\-mm\\-ss\\.fff";
            }
            if (timeSpan.TotalHours >= 1)
            {
                return "hh\\-mm\\-ss\\.fff";
            }
            if (timeSpan.TotalMinutes >= 1)
            {
                return "mm\\-ss\\.fff";
            }
            if (timeSpan.TotalSeconds >= 1)
            {
                return "ss\\.fff";
            }

            return "fff";
        }


        /// <summary>
        /// Includes the date only when the span is strictly longer than one day. A span of exactly
        /// 24 hours still shows the time alone.
        /// </summary>
        private static string GetTimeAbsFormat(TimeSpan timeSpan)
        {
            if (timeSpan.TotalDays > 1)
            {
                return "yyyy-MM-dd HH:mm:ss.fff";
            }

            return "HH:mm:ss.fff";
        }

        /// <summary>
        /// インクリメンタルフォーマットの取得（横書き専用）
        /// </summary>
        /// <param name="timeSpan">経過時間</param>
        /// <returns>横書きのインクリメンタルフォーマット</returns>
        private string GetTimeIncFormatSingleLineForDisplay(TimeSpan timeSpan)
        {
            // The interpolated holes insert escaped unit letters, so the pattern renders as, for
            // example, "1d2h3m4.500s". Milliseconds are dropped when MinInterval is 1 s or more.
            StringBuilder sb = new StringBuilder();

            if (timeSpan.TotalDays >= 1)
            {
                if (MinInterval >= 1)
                {
                    sb.Append($"d{@"\d"}h{@"\h"}m{@"\m"}s{@"\s"}");
                }
                else
                {
                    sb.Append($"d{@"\d"}h{@"\h"}m{@"\m"}s{@"\."}fff{@"\s"}");
                }

                return sb.ToString();
            }
            else if (timeSpan.TotalHours >= 1)
            {
                if (MinInterval >= 1)
                {
                    sb.Append($"h{@"\h"}m{@"\m"}s{@"\s"}");
                }
                else
                {
                    sb.Append($"h{@"\h"}m{@"\m"}s{@"\."}fff{@"\s"}");
                }

                return sb.ToString();
            }
            else if (timeSpan.TotalMinutes >= 1)
            {
                if (MinInterval >= 1)
                {
                    sb.Append($"m{@"\m"}s{@"\s"}");
                }
                else
                {
                    sb.Append($"m{@"\m"}s{@"\."}fff{@"\s"}");
                }

                return sb.ToString();
            }
            else if (timeSpan.TotalSeconds >= 1)
            {
                if (MinInterval >= 1)
                {
                    return $"s{@"\s"}";
                }
                else
                {
                    return $"s{@"\."}fff{@"\s"}";
                }
            }
            else if (timeSpan.TotalMilliseconds >= 1)
            {
                // Below one second the pattern shows only the fff milliseconds field, followed by
                // the literal units "ms", or by "us" when the span is under 1 ms.
                return $"fff{@"\m"}{@"\s"}";
            }

            return $"fff{@"\u"}{@"\s"}";
        }

        /// <summary>
        /// Same day threshold as GetTimeAbsFormat, but with milliseconds dropped when MinInterval
        /// is at least 1 s.
        /// </summary>
        private string GetTimeAbsFormatSingleLineForDisplay(TimeSpan timeSpan)
        {
            StringBuilder sb = new StringBuilder();

            if (timeSpan.TotalDays > 1)
            {
                if (MinInterval >= 1)
                {
                    sb.Append("yyyy-MM-dd HH:mm:ss");
                }
                else
                {
                    sb.Append("yyyy-MM-dd HH:mm:ss.fff");
                }

                return sb.ToString();

            }

            if (MinInterval >= 1)
            {
                sb.Append("HH:mm:ss");
            }
            else
            {
                sb.Append("HH:mm:ss.fff");
            }

            return sb.ToString();
        }


        /// <summary>
        /// インクリメンタルフォーマットの取得（複数行専用）
        /// </summary>
        /// <param name="timeSpan">経過時間</param>
        /// <returns>複数行のインクリメンタルフォーマット</returns>
        private string GetTimeIncFormatMultiLineForDisplay(TimeSpan timeSpan)
        {
            // Same unit selection as the single-line version, but spans of a minute or more put
            // the seconds on a second line.
            StringBuilder sb = new StringBuilder();

            if (timeSpan.TotalDays >= 1)
            {
                if (MinInterval >= 1)
                {
                    sb.Append($"d{@"\d"}h{@"\h"}m{@"\m"}");
                    // The backslash-escaped carriage return and line feed are copied into the
                    // output as literals, which gives the line break.
                    sb.Append("\\\r\\\n");
                    sb.Append($"s{@"\s"}");
                }
                else
                {
                    sb.Append($"d{@"\d"}h{@"\h"}m{@"\m"}");
                    sb.Append("\\\r\\\n");
                    sb.Append($"s{@"\."}fff{@"\s"}");
                }

                return sb.ToString();
            }
            else if (timeSpan.TotalHours >= 1)
            {
                if (MinInterval >= 1)
                {
                    sb.Append($"h{@"\h"}m{@"\m"}");
                    sb.Append("\\\r\\\n");
                    sb.Append($"s{@"\s"}");
                }
                else
                {
                    sb.Append($"h{@"\h"}m{@"\m"}");
                    sb.Append("\\\r\\\n");
                    sb.Append($"s{@"\."}fff{@"\s"}");
                }

                return sb.ToString();
            }
            else if (timeSpan.TotalMinutes >= 1)
            {
                if (MinInterval >= 1)
                {
                    sb.Append($"m{@"\m"}");
                    sb.Append("\\\r\\\n");
                    sb.Append($"s{@"\s"}");
                }
                else
                {
                    sb.Append($"m{@"\m"}");
                    sb.Append("\\\r\\\n");
                    sb.Append($"s{@"\."}fff{@"\s"}");
                }

                return sb.ToString();
            }
            else if (timeSpan.TotalSeconds >= 1)
            {
                if (MinInterval >= 1)
                {
                    return $"s{@"\s"}";
                }
                else
                {
                    return $"s{@"\."}fff{@"\s"}";
                }
            }
            else if (timeSpan.TotalMilliseconds >= 1)
            {
                return $"fff{@"\m"}{@"\s"}";
            }

            return $"fff{@"\u"}{@"\s"}";
        }



        /// <summary>
        /// Puts the date and the time on separate lines for spans longer than one day, again using
        /// literal escaped line breaks.
        /// </summary>
        private string GetTimeAbsFormatMultiLineForDisplay(TimeSpan timeSpan)
        {
            StringBuilder sb = new StringBuilder();

            if (timeSpan.TotalDays > 1)
            {
                if (MinInterval >= 1)
                {
                    sb.Append("yyyy-MM-dd");
                    sb.Append("\\\r\\\n");
                    sb.Append("HH:mm:ss");
                }
                else
                {
                    sb.Append("yyyy-MM-dd");
                    sb.Append("\\\r\\\n");
                    sb.Append("HH:mm:ss.fff");
                }

                return sb.ToString();

            }

            if (MinInterval >= 1)
            {
                sb.Append("HH:mm:ss");
            }
            else
            {
                sb.Append("HH:mm:ss.fff");
            }

            return sb.ToString();
        }


        /// <summary>
        /// In logging mode the precision depends only on the sampling interval. A whole-number
        /// interval such as 1.0 drops milliseconds, and 0.5 keeps ".fff". isFullDate chooses
        /// whether the date is included.
        /// </summary>
        private string GetTimeAbsFormatForLogging(double intervalSec, bool isFullDate)
        {
            StringBuilder SYDHMSEv = new StringBuilder();
            SYDHMSEv.Append("yyyy-MM-dd HH:mm:ss");

            StringBuilder DHMSEv = new StringBuilder();
            DHMSEv.Append("HH:mm:ss");

            StringBuilder SYDHMSm = new StringBuilder();
            SYDHMSm.Append("yyyy-MM-dd HH:mm:ss.fff");

            StringBuilder DHMSm = new StringBuilder();
            DHMSm.Append("HH:mm:ss.fff");


            string format_DHMS = DHMSEv.ToString();
            string format_DHMS_ms = DHMSm.ToString();
            string format_SYDHMS = SYDHMSEv.ToString();
            string format_SYDHMS_ms = SYDHMSm.ToString();

            if ((intervalSec - Math.Floor(intervalSec) == 0))
            {
                return isFullDate ? format_SYDHMS : format_DHMS;
            }
            else
            {
                return isFullDate ? format_SYDHMS_ms : format_DHMS_ms;
            }
        }

        /// <summary>
        /// The logging incremental format always includes days, hours and minutes. Only the
        /// milliseconds field depends on whether the interval is a whole number of seconds.
        /// </summary>
        private string GetTimeIncFormatForLogging(double intervalSec)
        {
            StringBuilder DHMSEv = new StringBuilder();
            DHMSEv.Append($"d{@"\d"}h{@"\h"}m{@"\m"}s{@"\s"}");


            StringBuilder DHMSm = new StringBuilder();
            DHMSm.Append($"d{@"\d"}h{@"\h"}m{@"\m"}s{@"\."}fff{@"\s"}");

            string format_DHMS = DHMSEv.ToString();
            string format_DHMS_ms = DHMSm.ToString();

            if ((intervalSec - Math.Floor(intervalSec) == 0))
            {
                return format_DHMS;
            }
            else
            {
                return format_DHMS_ms;
            }



        }

    }
}
