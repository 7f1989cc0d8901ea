/*
 * Base for dashboard settings stored as one file per concrete type; the constructor or Initialize
 * derives the file location, and subclasses implement Load and Save against FullPath.
 */
namespace MonitoringLibrary.XSetting
{
    using System;
    using System.IO;
    using System.Runtime.Serialization;

    [DataContract]
    public abstract class DashboardSettingBase
    {
        /// <summary>
        /// The path members are IgnoreDataMember, so they are never written into the settings file.
        /// </summary>
        [IgnoreDataMember]
        public string FileName { get; set; } = string.Empty;

        [IgnoreDataMember]
        public string Dir { get; set; } = string.Empty;

        [IgnoreDataMember]
        public string FullPath { get; set; } = string.Empty;

        protected DashboardSettingBase(Type type)
        {
            Initialize(type);
        }

        protected void Initialize(Type type)
        {
            this.FileName = this.GetFileName(type);
            this.Dir = GennectSettings.UserAppDataPath;

            this.FullPath = Path.Combine(this.Dir, this.FileName);
        }

        private string GetFileName(Type type)
        {
            // For example, type DashboardUserSetting gives "JsonDashboardUserSetting.json", which
            // Initialize combines with GennectSettings.UserAppDataPath into FullPath.
            return string.Format("Json{0}.json", type.Name);
        }

        public abstract void Save();

        protected abstract DashboardSettingBase Load();
    }
}
