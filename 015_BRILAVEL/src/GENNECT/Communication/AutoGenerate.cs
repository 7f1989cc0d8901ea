/*
 * Holds the serializable settings for automatic CSV and report output. A shared base holds
 * destination, file naming, value format and logging folders. The CSV type adds time and channel
 * options. The report type adds display flags, target channels, demand calculation and per-section
 * display settings, and has weekly and monthly variants. Constructors give new objects non-null
 * defaults, but data contract deserialization skips constructors, so OnDeserializingBase restores
 * LoggingDirs. CopyAutoGenerateReport builds an independent copy by assigning scalars and passing
 * nested objects through Clone's JSON round trip.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Text;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 自動出力(CSV・レポート)設定の基底
    /// </summary>
    [DataContract]
    public class AutoGenerateBase
    {
        /// <summary>
        /// 保存方法
        /// </summary>
        public enum OutputSaveMethod
        {
            /// <summary>
            /// Several names share one value, e.g. OneFile and Overwrite are both 0. The JSON
            /// written through CommonUtil stores enum numbers, so either name reads back the same,
            /// and renumbering would change the meaning of saved settings.
            /// </summary>
            Overwrite = 0,
            OneFile = Overwrite,
            Backup = 1,
            Postfix = Backup,
            File = 2,
            Local = 3,
            LocalExternal = 4,
        }

        /// <summary>
        /// 出力先
        /// </summary>
        public enum OutputLocationType
        {
            /// <summary>
            /// AppDir shares value 0 with the first member, and Custom, Customized, SetDir and
            /// Direct all share 1 with USER. Enum.ToString on a shared value may give any of its
            /// names, so compare values, not names.
            /// </summary>
            GENNECTONE = 0,
            AppDir = GENNECTONE,
            USER = 1,
            Custom = USER,
            Customized = USER,
            SetDir = USER,
            Direct = USER,
            Plugin = 2,
        }

        /// <summary>
        /// ファイル名の後ろに付ける文字
        /// </summary>
        public enum FileNamePostfixType
        {
            /// <summary>
            /// NotSetting aliases None (0), Date aliases Day (1), and DateTime and yyyymmdd_hhmmss
            /// both alias Minute (2). MeasuringStartTime (3) has no alias.
            /// </summary>
            None = 0,
            NotSetting = None,
            Day = 1,
            Date = Day,
            Minute = 2,
            DateTime = Minute,
            yyyymmdd_hhmmss = Minute,
            MeasuringStartTime = 3,
        }

        /// <summary>
        /// 呼び出し元
        /// </summary>
        public enum CallSystemType
        {
            Gennect = 0,
            App = 1,
            Dashboard = 2,
            Manager = 3,
            Analysis = 4,
            Recorder = 5,
        }

        /// <summary>
        /// 値の書式
        /// </summary>
        public enum ValueFormatType
        {
            /// <summary>
            /// Decimal and DecimalMode equal Normal and Scientific equals Exponential, so only the
            /// two values 0 and 1 exist.
            /// </summary>
            Normal = 0,
            Decimal = Normal,
            DecimalMode = Normal,
            Exponential = 1,
            Scientific = Exponential,
        }

        [DataMember]
        public bool IsEnabled { get; set; }

        [DataMember]
        public CallSystemType SystemType { get; set; }

        [DataMember]
        public OutputLocationType TargetType { get; set; }

        [DataMember]
        public string TargetDir { get; set; }

        [DataMember]
        public OutputSaveMethod TargetSaveMethod { get; set; }

        [DataMember]
        public string FileNameBody { get; set; }

        [DataMember]
        public FileNamePostfixType FileNamePostfix { get; set; }

        [DataMember]
        public string Comment { get; set; }

        [DataMember]
        public ValueFormatType ValueFormat { get; set; }

        /// <summary>
        /// Stays 0 for a new base object. AutoGenerateCsv sets it to 4, and CopyAutoGenerateReport
        /// carries it across.
        /// </summary>
        [DataMember]
        public int DecimalDigits { get; set; }

        /// <summary>
        /// 対象のロギングフォルダ
        /// </summary>
        [DataMember]
        public List<string> LoggingDirs { get; set; }

        /// <summary>
        /// Strings start empty and LoggingDirs starts as an empty list, so new settings hold no
        /// null there. Enum and number members keep 0, e.g. FileNamePostfix is None and ValueFormat
        /// is Normal.
        /// </summary>
        public AutoGenerateBase()
        {
            this.TargetDir = string.Empty;
            this.FileNameBody = string.Empty;
            this.Comment = string.Empty;
            this.LoggingDirs = new List<string>();
        }

        /// <summary>
        /// Data contract deserialization creates the object without running the constructor, so
        /// this hook supplies an empty LoggingDirs before members are read. If the JSON lacks
        /// LoggingDirs the list stays empty instead of null; if the JSON has it, the list that is
        /// read replaces this one.
        /// </summary>
        [OnDeserializing]
        private void OnDeserializingBase(StreamingContext context)
        {
            this.LoggingDirs = new List<string>();
        }

        /// <summary>
        /// JSONを経由した複製
        /// </summary>
        protected static T Clone<T>(T obj)
        {
            // A null source yields default(T), which is null for the reference types copied here,
            // so a null nested setting stays null in the copy.
            if (obj == null)
            {
                return default(T);
            }
            // Serializing and then deserializing with the declared type T gives a deep copy that
            // shares no references with obj. Members without DataMember are not carried over.
            return CommonUtil.JsonDeserialize<T>(CommonUtil.JsonSerialize<T>(obj, Encoding.UTF8), Encoding.UTF8);
        }
    }

    /// <summary>
    /// CSV自動出力設定
    /// </summary>
    [DataContract]
    public class AutoGenerateCsv : AutoGenerateBase
    {
        public enum OutputChannelRangeType
        {
            All = 0,
            AllChannels = All,
            SelectedChannels = 1,
        }

        /// <summary>
        /// Members after the first take the next numbers implicitly, so FormatType02 is 1 and
        /// FormatType03 is 2. Inserting a member in the middle would shift the stored numbers.
        /// </summary>
        public enum TimeFormatType
        {
            FormatType01 = 0,
            FormatType02,
            FormatType03,
        }

        public enum TimeRelativeFormatType
        {
            Value = 0,
            Time,
        }

        public enum TimeRelativeZeroPosType
        {
            First = 0,
            Trigger,
        }

        public enum CsvChNameType
        {
            Name = 0,
            InsNameWithUnit,
        }

        [DataMember]
        public bool IsLogging { get; set; }

        [DataMember]
        public OutputChannelRangeType OutputChannelRange { get; set; }

        [DataMember]
        public TimeFormatType TimeFormat { get; set; }

        [DataMember]
        public TimeRelativeFormatType TimeRelativeFormat { get; set; }

        [DataMember]
        public TimeRelativeZeroPosType TimeRelativeZeroPos { get; set; }

        [DataMember]
        public CsvChNameType CsvChName { get; set; }

        /// <summary>
        /// Runs after the base constructor, so the base's empty strings and list are already set.
        /// Deserialization skips it, so a stored DecimalDigits comes from the JSON and a missing
        /// one reads as 0.
        /// </summary>
        public AutoGenerateCsv()
        {
            this.DecimalDigits = 4;
        }
    }

    /// <summary>
    /// レポート自動出力設定
    /// </summary>
    [DataContract]
    public class AutoGenerateReport : AutoGenerateBase
    {
        /// <summary>
        /// レポートの表示項目
        /// </summary>
        [Flags]
        public enum ReportDisplayItemType
        {
            /// <summary>
            /// Each member is a distinct bit, so items combine with |. For example, InstrumentInfo
            /// | Graph | AlarmList is 0x0001 + 0x0008 + 0x0010 = 0x0019, and HasFlag or a mask
            /// tests a single item.
            /// </summary>
            None = 0,
            InstrumentInfo = 0x0001,
            ChannelInfo = 0x0002,
            DataList = 0x0004,
            Graph = 0x0008,
            AlarmList = 0x0010,
            AlarmLog = 0x0020,
            AlarmGraph = 0x0040,
            IsDisplayNegativeVoltage = 0x0080,
            IsDisplayNegativeAmperage = 0x0100,
            IsDisplayDivideByZero = 0x0200,
            表示_警報発令有無 = 0x0400,
            表示_警報発令箇所 = 0x0800,
            表示_警報発令_同一チャネル = 0x1000,
        }

        /// <summary>
        /// チャンネルごとの表示項目
        /// </summary>
        [Flags]
        public enum ReportDisplayChannelItemType
        {
            /// <summary>
            /// Bits combine per channel, e.g. Avg | Max = 0x03 selects Avg and Max but not Min.
            /// </summary>
            None = 0,
            Avg = 0x01,
            Max = 0x02,
            Min = 0x04,
        }

        /// <summary>
        /// 集計結果の表示項目
        /// </summary>
        [Flags]
        public enum AggrResultDispayItem
        {
            /// <summary>
            /// Average and IntegratedValue alias Avg and Sum, so they are the same bits. For
            /// example, Avg | MaxTime | Sum = 0x01 + 0x08 + 0x20 = 0x29.
            /// </summary>
            None = 0,
            Avg = 0x01,
            Average = Avg,
            Max = 0x02,
            Min = 0x04,
            MaxTime = 0x08,
            MinTime = 0x10,
            Sum = 0x20,
            IntegratedValue = Sum,
        }

        /// <summary>
        /// 集計間隔
        /// </summary>
        public enum AggrIntervalType
        {
            /// <summary>
            /// Minutes30 and Interval30min alias MINUTE (0), and Hour1 and Interval1hour alias HOUR
            /// (1), so only two values exist.
            /// </summary>
            MINUTE = 0,
            Minutes30 = MINUTE,
            Interval30min = MINUTE,
            HOUR = 1,
            Hour1 = HOUR,
            Interval1hour = HOUR,
        }

        public enum InstrumentDisplayNameType
        {
            /// <summary>
            /// Values 1 and 2 each carry several alias names, which leaves four distinct values, 0
            /// to 3.
            /// </summary>
            UseGennectone = 0,
            ModelAndSerial = 1,
            ModelNameAndSerialNumber = ModelAndSerial,
            ModelNumber_Serial = ModelAndSerial,
            ModelSerial = ModelAndSerial,
            Instrument = 2,
            EditInstrumentName = Instrument,
            InstrumentNumber = 3,
        }

        public enum ChannelDisplayNameType
        {
            /// <summary>
            /// Four distinct values, 0 to 3; each value after the first has two or three alias
            /// names.
            /// </summary>
            UseGennectone = 0,
            DisplayName = 1,
            ChannelDisplayName = DisplayName,
            EditDisplayName = DisplayName,
            Identification = 2,
            ChannelId = Identification,
            CHIDName = Identification,
            ChannelNumber = 3,
            ChannelNum = ChannelNumber,
            CHNo = ChannelNumber,
            MeasurementChannel = ChannelNumber,
        }

        public enum ReportFormatType
        {
            PDF = 0,
            HTML,
        }

        public enum ReportType
        {
            Daily = 0,
            Weekly,
            Monthly,
        }

        public enum ReportPageOrientation
        {
            Vertical = 0,
            Horizontal,
        }

        public enum HorizontalAxisIntervalType
        {
            Auto = 0,
            Datetime,
            Elapsed,
            FixedThreeHoues,
        }

        public enum VerticalScaleType
        {
            Auto = 0,
            UnifyAll,
        }

        /// <summary>
        /// デマンド計算の時間帯の計算方法
        /// </summary>
        public enum TimeZoneCalcMethod
        {
            Method1 = 0,
            Method2,
        }

        /// <summary>
        /// CO2換算の期間
        /// </summary>
        public enum CO2ConversionPeriod
        {
            Period1 = 0,
            Period2,
        }

        /// <summary>
        /// レポート対象のチャンネル
        /// </summary>
        [DataContract]
        public class ReportChannelInfo
        {
            /// <summary>
            /// Copied as part of Channels through Clone. DisplayChannelItemType holds a flag
            /// combination such as Avg | Min = 0x05.
            /// </summary>
            [DataMember]
            public string Id { get; set; }

            [DataMember]
            public string IdName { get; set; }

            [DataMember]
            public string Model { get; set; }

            [DataMember]
            public string Serial { get; set; }

            [DataMember]
            public ReportDisplayChannelItemType DisplayChannelItemType { get; set; }
        }

        /// <summary>
        /// デマンド計算の時間帯
        /// </summary>
        [DataContract]
        public class TimeZoneSetting
        {
            /// <summary>
            /// A new instance has IsValid false, DivisionHour 0 and EcostCoef 0.0, and the
            /// DemandCalcSetting constructor fills its list with such instances.
            /// </summary>
            [DataMember]
            public bool IsValid { get; set; }

            [DataMember]
            public int DivisionHour { get; set; }

            [DataMember]
            public double EcostCoef { get; set; }
        }

        /// <summary>
        /// デマンド計算設定
        /// </summary>
        [DataContract]
        public class DemandCalcSetting
        {
            /// <summary>
            /// 時間帯の数
            /// </summary>
            public const int TimeZoneCount = 6;

            /// <summary>
            /// Holds TimeZoneCount entries for a new object. After deserialization it holds
            /// whatever count the JSON had, because the constructor is skipped.
            /// </summary>
            [DataMember]
            public List<TimeZoneSetting> ListTimeZoneInfo { get; set; }

            /// <summary>
            /// Kept apart from the list, so a new object has 6 + 1 = 7 time zone settings in all.
            /// </summary>
            [DataMember]
            public TimeZoneSetting TimeZoneLastInfo { get; set; }

            [DataMember]
            public bool TimeZoneEnergy { get; set; }

            [DataMember]
            public bool TimeZoneEcost { get; set; }

            [DataMember]
            public string EcostUnit { get; set; }

            [DataMember]
            public bool CO2Conversion { get; set; }

            [DataMember]
            public double CO2ConversionRate { get; set; }

            [DataMember]
            public CO2ConversionPeriod CO2Period { get; set; }

            [DataMember]
            public TimeZoneCalcMethod CalcMethod { get; set; }

            /// <summary>
            /// The loop adds TimeZoneCount (6) separate TimeZoneSetting objects, so indexes 0 to 5
            /// are valid and no two entries share an instance.
            /// </summary>
            public DemandCalcSetting()
            {
                this.ListTimeZoneInfo = new List<TimeZoneSetting>();
                for (int i = 0; i < TimeZoneCount; i++)
                {
                    this.ListTimeZoneInfo.Add(new TimeZoneSetting());
                }
                this.TimeZoneLastInfo = new TimeZoneSetting();
                this.EcostUnit = string.Empty;
            }
        }

        /// <summary>
        /// 表示項目設定の共通部分
        /// </summary>
        [DataContract]
        public class DisplayItemSettingBase
        {
            /// <summary>
            /// Inherited by all five section settings of a report, so a member added here is
            /// serialized in each of them.
            /// </summary>
            [DataMember]
            public InstrumentDisplayNameType InstrumentDisplayName { get; set; }

            [DataMember]
            public ChannelDisplayNameType ChannelDisplayName { get; set; }

            [DataMember]
            public bool IsGivePriorityToEditDisplayName { get; set; }

            [DataMember]
            public int ChannelLetterLimit { get; set; }
        }

        /// <summary>
        /// 一覧表の表示項目設定の共通部分
        /// </summary>
        [DataContract]
        public class DisplayItemSettingListBase : DisplayItemSettingBase
        {
            /// <summary>
            /// Shared by the data list section and the alarm statistics list section.
            /// </summary>
            [DataMember]
            public AggrIntervalType AggrInterval { get; set; }

            [DataMember]
            public AggrResultDispayItem ResultDisplayItem { get; set; }

            [DataMember]
            public int ColumnCount { get; set; }

            [DataMember]
            public double ColumnWidth { get; set; }

            [DataMember]
            public int PageBreakLine { get; set; }

            [DataMember]
            public bool IsHighlightMax { get; set; }

            [DataMember]
            public bool IsHighlightMin { get; set; }

            /// <summary>
            /// Colors are stored as plain strings. No constructor sets them, so they start null for
            /// a new object.
            /// </summary>
            [DataMember]
            public string HighlightMaxColor { get; set; }

            [DataMember]
            public string HighlightMinColor { get; set; }
        }

        /// <summary>
        /// グラフの表示項目設定の共通部分
        /// </summary>
        [DataContract]
        public class DisplayItemSettingChartBase : DisplayItemSettingBase
        {
            /// <summary>
            /// Shared by the graph section and the alarm statistics graph section. The display
            /// switches start false and the four font sizes start at -1.
            /// </summary>
            [DataMember]
            public HorizontalAxisIntervalType IntervalHorizontalAxis { get; set; }

            [DataMember]
            public bool IsDisplayHorizontalAxisTitle { get; set; }

            [DataMember]
            public bool IsDisplayHorizontalAxisLabel { get; set; }

            [DataMember]
            public bool IsDisplayHorizontalAxisGrid { get; set; }

            [DataMember]
            public bool IsDisplayVerticalAxisTitle { get; set; }

            [DataMember]
            public bool IsDisplayVerticalAxisLabel { get; set; }

            [DataMember]
            public bool IsDisplayVerticalAxisGrid { get; set; }

            /// <summary>
            /// Data contract deserialization skips property initializers, so a font size missing
            /// from the JSON reads back as 0, not -1.
            /// </summary>
            [DataMember]
            public double FontSizeHorizontalAxisTitle { get; set; } = -1; // Auto, as 001's size lists hold it

            [DataMember]
            public double FontSizeHorizontalAxisLabel { get; set; } = -1; // Auto, as 001's size lists hold it

            [DataMember]
            public double FontSizeVerticalAxisTitle { get; set; } = -1; // Auto, as 001's size lists hold it

            [DataMember]
            public double FontSizeVerticalAxisLabel { get; set; } = -1; // Auto, as 001's size lists hold it
        }

        /// <summary>
        /// データ一覧
        /// </summary>
        [DataContract]
        public class DisplayItemSettingList : DisplayItemSettingListBase
        {
            /// <summary>
            /// The property name, lowercase as written, is the JSON member name. Renaming the
            /// property would stop stored values from loading into it.
            /// </summary>
            [DataMember]
            public ReportPageOrientation dataListPageOrientation { get; set; }

            [DataMember]
            public int UnitLetterLimit { get; set; }

            [DataMember]
            public double DemandListColumnWidth { get; set; }
        }

        /// <summary>
        /// グラフ
        /// </summary>
        [DataContract]
        public class DisplayItemSettingChart : DisplayItemSettingChartBase
        {
            [DataMember]
            public bool IsDisplayUpperLimit { get; set; }

            [DataMember]
            public bool IsDisplayLowerLimit { get; set; }

            [DataMember]
            public int UnitLetterLimit { get; set; }
        }

        /// <summary>
        /// 警報一覧
        /// </summary>
        [DataContract]
        public class DisplayItemSettingAlarmInfoList : DisplayItemSettingBase
        {
        }

        /// <summary>
        /// 警報集計一覧
        /// </summary>
        [DataContract]
        public class DisplayItemSettingAlarmStatisticsList : DisplayItemSettingListBase
        {
        }

        /// <summary>
        /// 警報集計グラフ
        /// </summary>
        [DataContract]
        public class DisplayItemSettingAlarmStatisticsChart : DisplayItemSettingChartBase
        {
            /// <summary>
            /// Only the alarm statistics graph section has this member. It is Auto (0) for a new
            /// object.
            /// </summary>
            [DataMember]
            public VerticalScaleType VerticalScale { get; set; }
        }

        /// <summary>
        /// Daily (0) for a plain AutoGenerateReport. The weekly and monthly constructors overwrite
        /// it after the base constructor runs.
        /// </summary>
        [DataMember]
        public ReportType Type { get; set; }

        [DataMember]
        public ReportFormatType Format { get; set; }

        [DataMember]
        public string LogoFile { get; set; }

        /// <summary>
        /// Holds a combination of ReportDisplayItemType bits and is None (0) for a new report.
        /// </summary>
        [DataMember]
        public ReportDisplayItemType DisplayItem { get; set; }

        [DataMember]
        public List<ReportChannelInfo> Channels { get; set; }

        /// <summary>
        /// ロギングフォルダ→警報チャンネル
        /// </summary>
        [DataMember]
        public Dictionary<string, List<string>> AlarmChannels { get; set; }

        [DataMember]
        public DemandCalcSetting SettingDemandCalc { get; set; }

        [DataMember]
        public DisplayItemSettingList SettingList { get; set; }

        [DataMember]
        public DisplayItemSettingChart SettingChart { get; set; }

        [DataMember]
        public DisplayItemSettingAlarmInfoList SettingAlarmInfoList { get; set; }

        [DataMember]
        public DisplayItemSettingAlarmStatisticsList SettingAlarmStatisticsList { get; set; }

        [DataMember]
        public DisplayItemSettingAlarmStatisticsChart SettingAlarmStatisticsChart { get; set; }

        /// <summary>
        /// Gives every collection and section setting a fresh instance, so nested settings of a new
        /// report can be read without null checks. Deserialized or copied objects still hold null
        /// wherever their source did.
        /// </summary>
        public AutoGenerateReport()
        {
            this.LogoFile = string.Empty;
            this.Channels = new List<ReportChannelInfo>();
            this.AlarmChannels = new Dictionary<string, List<string>>();
            this.SettingDemandCalc = new DemandCalcSetting();
            this.SettingList = new DisplayItemSettingList();
            this.SettingChart = new DisplayItemSettingChart();
            this.SettingAlarmInfoList = new DisplayItemSettingAlarmInfoList();
            this.SettingAlarmStatisticsList = new DisplayItemSettingAlarmStatisticsList();
            this.SettingAlarmStatisticsChart = new DisplayItemSettingAlarmStatisticsChart();
        }

        /// <summary>
        /// 複製(週報・月報からも日報の設定として取り出す)
        /// </summary>
        public AutoGenerateReport(AutoGenerateReport source) : this()
        {
            // this() runs first, so with a null source the new-object defaults remain. For
            // example, new AutoGenerateReport(weekly) copies Type as Weekly but drops
            // StartWeeklyReport and the other weekly-only members, because only AutoGenerateReport
            // members are copied.
            this.CopyAutoGenerateReport(source);
        }

        /// <summary>
        /// レポート共通の設定を写す
        /// </summary>
        public void CopyAutoGenerateReport(AutoGenerateReport source)
        {
            // A null source leaves this object unchanged.
            if (source == null)
            {
                return;
            }
            // Value types and strings are assigned directly. Strings are immutable, so sharing
            // them does not tie the two objects together.
            this.IsEnabled = source.IsEnabled;
            this.SystemType = source.SystemType;
            this.TargetType = source.TargetType;
            this.TargetDir = source.TargetDir;
            this.TargetSaveMethod = source.TargetSaveMethod;
            this.FileNameBody = source.FileNameBody;
            this.FileNamePostfix = source.FileNamePostfix;
            this.Comment = source.Comment;
            this.ValueFormat = source.ValueFormat;
            this.DecimalDigits = source.DecimalDigits;
            // A new list with the same folder strings, so adding or removing folders in one object
            // leaves the other unchanged. A null source list becomes empty.
            this.LoggingDirs = source.LoggingDirs == null ? new List<string>() : new List<string>(source.LoggingDirs);
            this.Type = source.Type;
            this.Format = source.Format;
            this.LogoFile = source.LogoFile;
            this.DisplayItem = source.DisplayItem;
            // Nested objects go through Clone's JSON round trip, so later edits to any section of
            // this copy do not reach source. A null member in source replaces the constructor's
            // instance with null.
            this.Channels = Clone(source.Channels);
            // The dictionary's inner lists are rebuilt too, so the alarm channel list of each
            // logging folder is not shared.
            this.AlarmChannels = Clone(source.AlarmChannels);
            this.SettingDemandCalc = Clone(source.SettingDemandCalc);
            this.SettingList = Clone(source.SettingList);
            this.SettingChart = Clone(source.SettingChart);
            this.SettingAlarmInfoList = Clone(source.SettingAlarmInfoList);
            this.SettingAlarmStatisticsList = Clone(source.SettingAlarmStatisticsList);
            this.SettingAlarmStatisticsChart = Clone(source.SettingAlarmStatisticsChart);
        }
    }

    /// <summary>
    /// 週報自動出力設定
    /// </summary>
    [DataContract]
    public class AutoGenerateReportWeekly : AutoGenerateReport
    {
        [DataMember]
        public DayOfWeek StartWeeklyReport { get; set; }

        [DataMember]
        public bool OutputDayOfWeekW { get; set; }

        [DataMember]
        public bool OutputYearInListW { get; set; }

        [DataMember]
        public bool OutputYearInGraphW { get; set; }

        /// <summary>
        /// Runs after the base constructor, so Type changes from Daily to Weekly. StartWeeklyReport
        /// keeps DayOfWeek value 0, which is Sunday.
        /// </summary>
        public AutoGenerateReportWeekly()
        {
            this.Type = ReportType.Weekly;
        }
    }

    /// <summary>
    /// 月報自動出力設定
    /// </summary>
    [DataContract]
    public class AutoGenerateReportMonthly : AutoGenerateReport
    {
        [DataMember]
        public int StartMonthlyReport { get; set; }

        [DataMember]
        public int OutputDateInterval { get; set; }

        [DataMember]
        public bool OutputDayOfWeekM { get; set; }

        [DataMember]
        public bool OutputYearInListM { get; set; }

        [DataMember]
        public bool OutputYearInGraphM { get; set; }

        /// <summary>
        /// Both numbers start at 1 instead of 0 for new objects. Deserialized objects take them
        /// from the JSON instead, since constructors are skipped.
        /// </summary>
        public AutoGenerateReportMonthly()
        {
            this.Type = ReportType.Monthly;
            this.StartMonthlyReport = 1;
            this.OutputDateInterval = 1;
        }
    }
}
