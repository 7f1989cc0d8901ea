/*
 * Keeps a process-wide dashboard user setting with no options of its own, saved as UTF-8 JSON at
 * the path the base class derives from this type's name. GetInstance loads it once through Load
 * and caches it, and Save writes the cached object back and swallows errors.
 */
namespace MonitoringLibrary.XSetting
{
    using System.Runtime.Serialization;
    using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;

    [DataContract, KnownType(typeof(DashboardSettingBase))]
    public class DashboardUserSetting : DashboardSettingBase
    {
        private static DashboardUserSetting instance = null;

        #region 生成

        public static DashboardUserSetting GetInstance()
        {
            if (instance != null)
            {
                return instance;
            }

            instance = new DashboardUserSetting().Load() as DashboardUserSetting;

            if (instance == null)
            {
                return new DashboardUserSetting();
            }

            return instance;
        }
        #endregion

        /// <summary>
        /// Does nothing until GetInstance has cached an object; after that it writes that cached
        /// object to FullPath.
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
            catch
            {
                // 例外は無視
            }
        }

        /// <summary>
        /// A missing file, a null deserialization result or any exception all yield a fresh default
        /// object, so this never returns null.
        /// </summary>
        protected override DashboardSettingBase Load()
        {
            DashboardUserSetting setting = null;
            try
            {
                if (System.IO.File.Exists(this.FullPath) == false)
                {
                    return new DashboardUserSetting();
                }

                setting = JsonSerializer.DeserializeFromFile<DashboardUserSetting>(this.FullPath, System.Text.Encoding.UTF8);
                if (setting == null)
                {
                    return new DashboardUserSetting();
                }
            }
            catch
            {
                return new DashboardUserSetting();
            }

            return setting;
        }

        private DashboardUserSetting()
            : base(typeof(DashboardUserSetting))
        {
            this.Init();
        }

        /// <summary>
        /// Sets the file path before members are read, because a serializer that calls this may
        /// bypass the constructor.
        /// </summary>
        [OnDeserializing]
        private void OnDeserializing(StreamingContext context)
        {
            this.Initialize(typeof(DashboardUserSetting));
            this.Init();
        }

        /// <summary>
        /// Empty because the type declares no data members that need defaults.
        /// </summary>
        private void Init()
        {
        }
    }
}
