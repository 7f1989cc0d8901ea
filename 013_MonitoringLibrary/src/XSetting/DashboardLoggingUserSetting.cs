/*
 * Holds the dashboard's logging options (automatic CSV and report generation, a string-keyed map
 * of channel lists, calculated-channel, logging and instrument-stop flags) as one process-wide
 * object saved as UTF-8 JSON. GetInstance builds a throwaway object only to reach Load. Load reads
 * the file named by the base class, takes only the stop flag from LoggingSettings when no file
 * exists, and returns defaults on any failure. The result is cached in the static instance. Save
 * writes that cached object back, so GetInstance must run first. Init supplies defaults both for
 * new objects and before deserialization.
 */
namespace MonitoringLibrary.XSetting
{
    using System;
    using System.Runtime.Serialization;
    using BRILAVEL.GENNECT.Communication;
    using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
    using MonitoringLibrary.XAccess;

    /// <summary>
    /// KnownType entries let a data contract serializer resolve these types when they appear in the
    /// object graph.
    /// </summary>
    [DataContract, KnownType(typeof(DashboardSettingBase))]
    [KnownType(typeof(BRILAVEL.GENNECT.One.Common.Model.ChannelCalcInfo))]
    [KnownType(typeof(BRILAVEL.GENNECT.One.Common.Model.ChannelCalcUsedInfo))]
    public class DashboardLoggingUserSetting : DashboardSettingBase
    {
        /// <summary>
        /// Order fixes the element order in the serialized output; IsStopInstruments has Order 0,
        /// so it comes first although it is declared later.
        /// </summary>
        [DataMember(Order = 1)]
        public AutoGenerateCsv AutoGenerateCsv { get; set; } = new AutoGenerateCsv();
        [DataMember(Order = 2)]
        public AutoGenerateReport AutoGenerateReport { get; set; } = new AutoGenerateReport();
        [DataMember(Order = 3)]
        public System.Collections.Generic.Dictionary<string, System.Collections.Generic.List<BRILAVEL.GENNECT.One.Common.Model.ChannelInfo>> AutoReportLatestChannels { get; set; } = new System.Collections.Generic.Dictionary<string, System.Collections.Generic.List<BRILAVEL.GENNECT.One.Common.Model.ChannelInfo>>();
        [DataMember(Order = 4)]
        public bool IsUseCalcChannels { get; set; }
        [DataMember(Order = 5)]
        public bool IsLogging { get; set; }
        [DataMember(Order = 6)]
        public AutoGenerateReportWeekly AutoGenerateReportWeekly { get; set; } = new AutoGenerateReportWeekly();
        [DataMember(Order = 7)]
        public AutoGenerateReportMonthly AutoGenerateReportMonthly { get; set; } = new AutoGenerateReportMonthly();
        [DataMember(Order = 8)]
        public AutoGenerateCsv GraphItemCsv { get; set; } = new AutoGenerateCsv();

        /// <summary>
        /// Cached object shared by GetInstance and Save; it stays null until the first GetInstance
        /// call.
        /// </summary>
        private static DashboardLoggingUserSetting instance = null;

        /// <summary>
        /// 機器停止設定
        /// </summary>
        [DataMember(Order = 0)]
        public bool IsStopInstruments { get; set; }

        #region 生成

        /// <summary>
        /// Returns the cached object, or loads it once; if Load yields nothing of this type, a
        /// default object is cached instead so later calls don't reread the file.
        /// </summary>
        public static DashboardLoggingUserSetting GetInstance()
        {
            if (instance != null)
            {
                return instance;
            }

            instance = new DashboardLoggingUserSetting().Load() as DashboardLoggingUserSetting;
            if (instance == null)
            {
                return instance = new DashboardLoggingUserSetting();
            }

            return instance;
        }
        #endregion

        /// <summary>
        /// Writes the cached instance rather than this, to this object's FullPath; serializer and
        /// IO exceptions are swallowed, so a failed save reports nothing to the caller.
        /// </summary>
        public override void Save()
        {
            if (instance == null)
            {
                return;
            }

            try
            {
                JsonSerializer.SerializeToFile(this.FullPath, instance, System.Text.Encoding.UTF8);
            }
            catch (Exception)
            {
                // 例外は無視
            }
        }

        protected override DashboardSettingBase Load()
        {
            DashboardLoggingUserSetting setting = null;
            try
            {
                // With no JSON file yet, the stop-instruments flag is taken from LoggingSettings
                // when its file exists, and every other option keeps its default.
                if (System.IO.File.Exists(this.FullPath) == false)
                {
                    if (LoggingSettings.IsSettingFileExist() == false)
                    {
                        return new DashboardLoggingUserSetting();
                    }

                    LoggingSettings user = LoggingSettings.Load();
                    return new DashboardLoggingUserSetting { IsStopInstruments = user.IsStopInstruments };
                }

                // A null result from the serializer also yields a default object.
                setting = JsonSerializer.DeserializeFromFile<DashboardLoggingUserSetting>(this.FullPath, System.Text.Encoding.UTF8);
                if (setting == null)
                {
                    return new DashboardLoggingUserSetting();
                }
            }
            catch (Exception)
            {
                // Any exception, including one from LoggingSettings.Load, yields a default object
                // instead of propagating.
                return new DashboardLoggingUserSetting();
            }

            return setting;
        }

        /// <summary>
        /// Private, so objects come only from GetInstance and Load; the base constructor sets
        /// FileName, Dir and FullPath from this type's name before Init sets defaults.
        /// </summary>
        private DashboardLoggingUserSetting()
            : base(typeof(DashboardLoggingUserSetting))
        {
            this.Init();
        }

        /// <summary>
        /// Runs before members are read when a serializer that honors OnDeserializing fills the
        /// object; such a serializer may skip the constructor, so the path and defaults are set
        /// here, and members missing from the file keep Init's values.
        /// </summary>
        [OnDeserializing]
        private void OnDeserializing(StreamingContext context)
        {
            this.Initialize(typeof(DashboardLoggingUserSetting));
            this.Init();
        }

        /// <summary>
        /// Called from both the constructor and OnDeserializing, so each object owns fresh option
        /// objects and cleared flags.
        /// </summary>
        private void Init()
        {
            // 機器停止設定初期化
            this.IsStopInstruments = false;

            this.AutoGenerateCsv = new AutoGenerateCsv();
            this.AutoGenerateReport = new AutoGenerateReport();
            this.AutoReportLatestChannels = new System.Collections.Generic.Dictionary<string, System.Collections.Generic.List<BRILAVEL.GENNECT.One.Common.Model.ChannelInfo>>();
            this.IsUseCalcChannels = false;
            this.IsLogging = false;
            this.AutoGenerateReportWeekly = new AutoGenerateReportWeekly();
            this.AutoGenerateReportMonthly = new AutoGenerateReportMonthly();

            this.GraphItemCsv = new AutoGenerateCsv();
            // The graph-item CSV options are explicitly disabled, whatever AutoGenerateCsv's own
            // default is.
            this.GraphItemCsv.IsEnabled = false;
        }
    }
}
