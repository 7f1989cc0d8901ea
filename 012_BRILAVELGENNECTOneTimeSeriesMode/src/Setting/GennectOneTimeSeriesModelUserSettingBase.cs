/*
 * Base for user settings stored as JSON files. The constructor derives a file name from the
 * concrete type and places it in a per-user application data folder, exposed as FileName, Dir and
 * FullPath. Subclasses implement Load and SaveSetting against FullPath. The nested
 * BrilavelGennectOneSettings builds folder paths from a special folder plus the executing
 * assembly's company and product attributes, and creates the folder on first use.
 */
using System;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model.Setting
{
    /// <summary>
    /// Gennect one 録 standard 録 custom録録録録
    /// </summary>
    [DataContract]
    public abstract class GennectOneTimeSeriesModelUserSettingBase
    {
        /// <summary>
        /// 録録錄
        /// </summary>
        [IgnoreDataMember]
        public string FileName { get; set; } = string.Empty;

        /// <summary>
        /// 録
        /// </summary>
        [IgnoreDataMember]
        public string Dir { get; set; } = string.Empty;

        /// <summary>
        /// 録
        /// </summary>
        [IgnoreDataMember]
        public string FullPath { get; set; } = string.Empty;

        /// <summary>
        /// 録
        /// </summary>
        protected GennectOneTimeSeriesModelUserSettingBase(Type type)
        {
            // Subclasses pass their own type, so each setting type gets its own file.
            Initialize(type);
        }

        /// <summary>
        /// This is protected so that subclasses can rebuild the paths from a deserialization
        /// callback, since the path properties are never stored in the file.
        /// </summary>
        protected void Initialize(Type type)
        {
            this.FileName = GetFileName(type);
            Dir = BrilavelGennectOneSettings.UserAppDataPath;
            // If Dir is empty because the folder could not be resolved, FullPath is the bare file
            // name and resolves against the current directory.
            FullPath = System.IO.Path.Combine(Dir, FileName);
        }

        private string GetFileName(Type type)
        {
            // A type named Foo gives JsonFoo.json; only the short type name is used, not the
            // namespace.
            return string.Format("Json{0}.json", type.Name);
        }

        public abstract void SaveSetting();

        protected abstract GennectOneTimeSeriesModelUserSettingBase Load();

        internal class BrilavelGennectOneSettings
        {
            /// <summary>
            /// 錄DataDirectory
            /// </summary>
            public static string CommonAppDataPath
            {
                get
                {
                    return GetFileSystemPath(Environment.SpecialFolder.CommonApplicationData);
                }
            }

            public static string UserAppDataPath
            {
                get
                {
                    // Every settings file goes through this roaming per-user folder via
                    // Initialize.
                    return GetFileSystemPath(Environment.SpecialFolder.ApplicationData);
                }
            }

            public static string LocalUserAppDataPath
            {
                get
                {
                    return GetFileSystemPath(Environment.SpecialFolder.LocalApplicationData);
                }
            }

            /// <summary>
            /// The lock makes the exists-check and the create run as one step across threads.
            /// </summary>
            private static readonly object LOCKER = new object();

            #region 鬯・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ
            /// <summary>
            /// 
            /// </summary>
            /// <param name="folder"></param>
            /// <returns></returns>
            private static string GetFileSystemPath(Environment.SpecialFolder folder)
            {
                AssemblyCompanyAttribute attribCompany = null;
                AssemblyProductAttribute attribProduct = null;

                try {
                    // GetExecutingAssembly is the assembly containing this class, so its
                    // attributes decide the folder whoever the caller is.
                    Assembly myAssembly = Assembly.GetExecutingAssembly();
                    attribCompany = Attribute.GetCustomAttribute(myAssembly, typeof(AssemblyCompanyAttribute)) as AssemblyCompanyAttribute;
                    attribProduct = Attribute.GetCustomAttribute(myAssembly, typeof(AssemblyProductAttribute)) as AssemblyProductAttribute;

                    // Without either attribute the method returns an empty path rather than a
                    // partial one.
                    if (attribCompany == null || attribProduct == null) {
                        return string.Empty;
                    }

                    // The path is special folder\COMPANY\Product, with the company upper-cased in
                    // the invariant culture and a literal backslash as separator.
                    var fullPath = string.Format(@"{0}\{1}\{2}" , Environment.GetFolderPath(folder),
                                                                  attribCompany.Company.ToUpperInvariant(),
                                                                  attribProduct.Product);
                    //録
                    lock (LOCKER) {
                        if (!Directory.Exists(fullPath)) {
                            // CreateDirectory also creates any missing parent folders.
                            Directory.CreateDirectory(fullPath);
                        }
                    }
                    return fullPath;
                }
                catch {
                    // Any failure, such as being refused permission to create the folder, returns
                    // an empty path.
                    return string.Empty;
                }
            }
            #endregion 鬯・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ・ｽ
        }
    }
}
