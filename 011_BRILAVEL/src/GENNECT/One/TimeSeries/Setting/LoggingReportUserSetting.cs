/*
 * Holds the user's report options (title, subtitle, two author lines, logo file and folder, and
 * on/off switches for the list, plot, statistics, plot image and whole-range output) in one lazily
 * created shared object that is persisted as JSON. GetInstance loads it once through Load and
 * caches it, and Load falls back to a default object when reading throws or yields null. Save
 * writes that cached object back to the path supplied by the base class and discards any error. A
 * deserializing hook rebuilds the path before stored values are applied, because the path members
 * are not part of the stored data.
 */
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using System.Runtime.Serialization;
using System.Text;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Setting
{
    /// <summary>
    /// ロギングレポートユーザー設定
    /// </summary>
    [DataContract()]
    [KnownType(typeof(TimeSeriesSettingBase))]
    public class LoggingReportUserSetting : TimeSeriesSettingBase
    {
        #region シングルトンパターンによる実装
        //コンストラクタ private/デフォルトコンストラクタの省略
        static LoggingReportUserSetting instance;

        /// <summary>
        /// ユーザ設定情報を取得する
        /// </summary>
        /// <returns>ユーザー設定</returns>
        public static LoggingReportUserSetting GetInstance()
        {
            // Later calls return the cached object, so edits made through it are seen by every
            // caller and kept in memory until Save writes them.
            if (instance != null) { return instance; }
            // A throwaway object is built only to reach Load; its constructor gives it the path
            // that Load reads from.
            instance = new LoggingReportUserSetting().Load() as LoggingReportUserSetting;
            if (instance == null) { return new LoggingReportUserSetting(); }
            return instance;
        }
        #endregion

        /// <summary>
        /// タイトル
        /// </summary>
        [DataMember(Order = 0)]
        public string Title { get; set; } = string.Empty;

        /// <summary>
        /// サブタイトル
        /// </summary>
        [DataMember(Order = 1)]
        public string SubTitle { get; set; } = string.Empty;

        /// <summary>
        /// 作成者・上位
        /// </summary>
        [DataMember(Order = 2)]
        public string Author { get; set; } = string.Empty;

        /// <summary>
        /// 作成者・下位
        /// </summary>
        [DataMember(Order = 3)]
        public string Destination { get; set; } = string.Empty;

        /// <summary>
        /// リストの有効/無効
        /// </summary>
        [DataMember(Order = 4)]
        public bool IsListVisible { get; set; } = true;

        /// <summary>
        /// プロットの有効/無効
        /// </summary>
        [DataMember(Order = 5)]
        public bool IsPlotVisible { get; set; } = true;

        /// <summary>
        /// 統計値の有効/無効
        /// </summary>
        [DataMember(Order = 6)]
        public bool IsStatisticsVisible { get; set; } = true;

        /// <summary>
        /// プロットイメージの有効/無効
        /// </summary>
        [DataMember(Order = 7)]
        public bool IsPlotImageVisible { get; set; } = true;

        /// <summary>
        /// 社内ロゴ
        /// </summary>
        [DataMember(Order = 8)]
        public string LogoFile { get; set; } = string.Empty;

        /// <summary>
        /// 社内ロゴフォルダ
        /// </summary>
        [DataMember(Order = 9)]
        public string LogoDir { get; set; } = string.Empty;
        /// <summary>
        /// Whether output covers the whole range. Besides this initializer, the deserializing hook
        /// sets it to true before stored values are applied, so a file without this member still
        /// reads as true.
        /// </summary>
        [DataMember(Order = 10)]
        public bool IsOutputRangeAll { get; set; } = true;

        /// <summary>
        /// データを保存する
        /// </summary>
        public override void Save()
        {
            // Save writes the shared cached object, not necessarily the one it is called on, and
            // does nothing before GetInstance has created it.
            if (instance == null) { return; }
            try
            {
                // Any write failure is swallowed, so callers cannot tell whether the file was
                // updated.
                JsonSerializer.SerializeToFile(FullPath, instance, Encoding.UTF8);
            }
            catch
            {
            }
        }

        /// <summary>
        /// 保存したデータを読み込む
        /// </summary>
        /// <returns>保存データ</returns>
        protected override TimeSeriesSettingBase Load()
        {
            LoggingReportUserSetting setting = null;
            try
            {
                // A null result and an exception both produce a fresh default object, so Load
                // never hands null back to GetInstance.
                setting = JsonSerializer.DeserializeFromFile<LoggingReportUserSetting>(FullPath, Encoding.UTF8);
                if (setting == null) { return new LoggingReportUserSetting(); }
            }
            catch
            {
                return new LoggingReportUserSetting();
            }
            return setting;
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        LoggingReportUserSetting() : base(typeof(LoggingReportUserSetting)) { }

        /// <summary>
        /// デシリアライズ前に保存先情報と既定値を初期化する
        /// </summary>
        /// <param name="context"></param>
        [OnDeserializing()]
        void OnDeserializing(StreamingContext context)
        {
            // The path members are excluded from the data contract, so they are rebuilt here
            // before stored values arrive; without this, a loaded object would have no FullPath
            // for Save.
            Initialize(typeof(LoggingReportUserSetting));
            IsOutputRangeAll = true;
        }
    }
}
