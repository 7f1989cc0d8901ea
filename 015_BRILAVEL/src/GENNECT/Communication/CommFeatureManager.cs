/*
 * Records which communication features are running and which instruments each one uses, as JSON in
 * the user's temp folder where other programs can read it. Load returns an empty record when no
 * file exists and null when reading or parsing fails. Start, Update and Stop change the in-memory
 * dictionary and then rewrite the whole file. FileLock orders file access among threads of one
 * process.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 通信機能の種類
    /// </summary>
    public enum CommFeatureType
    {
        /// <summary>
        /// Lan, Monitor and Logger carry alias names with the same values, so the dictionary keys
        /// stored in the JSON are the numbers 0 to 3.
        /// </summary>
        Standard = 0,
        Lan = 1,
        CommFeatureType_LAN = Lan,
        Monitor = 2,
        Monitoring = Monitor,
        MEASUREMENT = Monitor,
        Logger = 3,
        OldLogM8324 = Logger,
    }

    /// <summary>
    /// 実行中の通信機能とその対象機器を、プログラム間で共有する一時ファイルに記録する
    /// </summary>
    [DataContract]
    public class CommFeatureManager
    {
        private const string FileName = "CommFeatureManager.json";
        private static readonly object FileLock = new object();

        /// <summary>
        /// 機能ごとの対象機器
        /// </summary>
        [DataMember]
        public Dictionary<CommFeatureType, List<ModelSerialInfo>> Features { get; set; }

        /// <summary>
        /// Private, so instances come only from Load. Deserialization bypasses this constructor,
        /// which is why Load replaces a null Features.
        /// </summary>
        private CommFeatureManager()
        {
            this.Features = new Dictionary<CommFeatureType, List<ModelSerialInfo>>();
        }

        private static string FilePath
        {
            get { return Path.Combine(Path.GetTempPath(), FileName); }
        }

        /// <summary>
        /// 記録を読み込む(無ければ空)。読めない場合はnull
        /// </summary>
        public static CommFeatureManager Load()
        {
            lock (FileLock)
            {
                try
                {
                    if (!File.Exists(FilePath))
                    {
                        return new CommFeatureManager();
                    }
                    var manager = CommonUtil.JsonDeserialize<CommFeatureManager>(File.ReadAllText(FilePath, Encoding.UTF8), Encoding.UTF8);
                    if (manager.Features == null)
                    {
                        manager.Features = new Dictionary<CommFeatureType, List<ModelSerialInfo>>();
                    }
                    return manager;
                }
                catch (Exception)
                {
                    // Any read or parse error gives null, not an empty record, so callers must
                    // check for null.
                    return null;
                }
            }
        }

        /// <summary>
        /// 機能の開始を記録する
        /// </summary>
        public void Start(CommFeatureType type, List<ModelSerialInfo> instruments)
        {
            Update(type, instruments);
        }

        /// <summary>
        /// 機能の対象機器を記録する
        /// </summary>
        public void Update(CommFeatureType type, List<ModelSerialInfo> instruments)
        {
            // A null list is stored as empty, so the feature stays recorded with no instruments;
            // only Stop removes its key.
            this.Features[type] = instruments ?? new List<ModelSerialInfo>();
            Save();
        }

        /// <summary>
        /// 機能の終了を記録する
        /// </summary>
        public void Stop(CommFeatureType type)
        {
            this.Features.Remove(type);
            Save();
        }

        /// <summary>
        /// Each save writes this instance's whole dictionary, so entries another process saved
        /// after this instance was loaded are replaced. Write errors are ignored, and the in-memory
        /// change remains.
        /// </summary>
        private void Save()
        {
            lock (FileLock)
            {
                try
                {
                    File.WriteAllText(FilePath, CommonUtil.JsonSerialize<CommFeatureManager>(this, Encoding.UTF8), new UTF8Encoding(false));
                }
                catch (Exception)
                {
                }
            }
        }
    }
}
