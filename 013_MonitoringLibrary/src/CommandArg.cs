using System.Runtime.Serialization;

namespace MonitoringLibrary
{
    /// <summary>
    /// Process-wide singleton holding the launch arguments; the private constructor means
    /// GetInstance is the only way to reach it outside serialization.
    /// </summary>
    public class CommandArg
    {
        [DataMember(Name = "gennect_guid", Order = 1)]
        public int GennectGuid { get; set; }

        [DataMember(Name = "gennect_root_dir", Order = 2)]
        public string GennectRootDir { get; set; }

        [DataMember(Name = "ui_language", Order = 3)]
        public string UiLanguage { get; set; }

        private static CommandArg mCommandArg = new CommandArg();

        public static CommandArg GetInstance()
        {
            return mCommandArg;
        }

        private CommandArg()
        {
            this.Init();
        }

        /// <summary>
        /// Resets every member before a data contract deserializer fills it, so fields missing from
        /// the input end up as zero or empty instead of stale values.
        /// </summary>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            this.Init();
        }

        private void Init()
        {
            this.GennectRootDir = string.Empty;
            this.GennectGuid = 0;
            this.UiLanguage = string.Empty;
        }
    }
}
