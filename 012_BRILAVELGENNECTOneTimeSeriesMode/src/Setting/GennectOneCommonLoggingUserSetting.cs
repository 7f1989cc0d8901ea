/*
 * Holds the shared CSV and report auto-generation settings, plus the latest channel lists per key,
 * persisted as a JSON file named after the type in the user's application data folder. LoadSetting
 * reads that file into a static instance and falls back to defaults when the file is missing or
 * cannot be read. SaveSetting writes that static instance back. Until LoadSetting has run,
 * SaveSetting writes nothing.
 */
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using System.Runtime.Serialization;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model.Setting
{
    [DataContract]
    [KnownType(typeof(GennectOneTimeSeriesModelUserSettingBase))]
    public class GennectOneCommonLoggingUserSetting : GennectOneTimeSeriesModelUserSettingBase
    {
        /// <summary>
        /// Only LoadSetting sets this. SaveSetting serializes this object, not the instance it is
        /// called on.
        /// </summary>
        private static GennectOneCommonLoggingUserSetting instance;

        [DataMember(Order = 0)]
        public AutoGenerateCsv AutoGenerateCsv { get; set; } = new AutoGenerateCsv();

        [DataMember(Order = 1)]
        public AutoGenerateReport AutoGenerateReport { get; set; } = new AutoGenerateReport();

        [DataMember(Order = 2)]
        public System.Collections.Generic.Dictionary<string, System.Collections.Generic.List<BRILAVEL.GENNECT.One.Common.Model.ChannelInfo>> AutoReportLatestChannels { get; set; } = new System.Collections.Generic.Dictionary<string, System.Collections.Generic.List<BRILAVEL.GENNECT.One.Common.Model.ChannelInfo>>();

        /// <summary>
        /// The constructor is private, so callers get settings through LoadSetting. The base
        /// constructor sets FullPath before Init resets the members to defaults.
        /// </summary>
        private GennectOneCommonLoggingUserSetting() : base(typeof(GennectOneCommonLoggingUserSetting))
        {
            Init();
        }

        public static GennectOneCommonLoggingUserSetting LoadSetting()
        {
            // A throwaway instance supplies FullPath for Load, which returns null when the file is
            // missing or unreadable.
            instance = new GennectOneCommonLoggingUserSetting().Load() as GennectOneCommonLoggingUserSetting;
           
            if (instance == null) {
                instance = new GennectOneCommonLoggingUserSetting();
            }
            return instance;
        }

        public override void SaveSetting()
        {
            try {
                if (instance == null) {
                    return;
                }
                try {
                    // Errors are swallowed, so the caller is not told when a save fails.
                    BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.SerializeToFile<GennectOneCommonLoggingUserSetting>(this.FullPath, instance, System.Text.Encoding.UTF8);
                }
                catch {
                    return;
                }
            }
            catch {
            }
        }

        protected override GennectOneTimeSeriesModelUserSettingBase Load()
        {
            GennectOneTimeSeriesModelUserSettingBase setting = null;
            try {
                // A missing file returns null, and LoadSetting then builds a default instance.
                if (!System.IO.File.Exists(this.FullPath)) {
                    return null;
                }
                setting = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.DeserializeFromFile<GennectOneCommonLoggingUserSetting>(this.FullPath, System.Text.Encoding.UTF8);
                return setting;
            }
            catch {
            }
            return setting;
        }


        /// <summary>
        /// FullPath and its sibling properties are IgnoreDataMember, so they are recomputed here
        /// rather than read from the file. Init supplies defaults for any members the file lacks.
        /// </summary>
        [OnDeserializing()]
        private void OnDeserializing(StreamingContext context)
        {
            this.Initialize(typeof(GennectOneCommonLoggingUserSetting));
            Init();
        }

        private void Init()
        {
            AutoGenerateCsv = new AutoGenerateCsv();
            AutoGenerateReport = new AutoGenerateReport();
            AutoReportLatestChannels = new System.Collections.Generic.Dictionary<string, System.Collections.Generic.List<BRILAVEL.GENNECT.One.Common.Model.ChannelInfo>>();
        }
    }
}
