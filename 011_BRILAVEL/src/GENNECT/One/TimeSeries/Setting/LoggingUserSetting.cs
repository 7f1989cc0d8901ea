/*
 * Persists a single user flag, whether instrument measurement stops, as JSON in one lazily created
 * shared object. GetInstance loads it once through Load and caches it, and Load returns a default
 * object when reading throws or yields null. Save writes the cached object back to the base-class
 * path and discards errors.
 */
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using System.Runtime.Serialization;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Setting
{
    /// <summary>
    /// ロギングユーザー設定
    /// </summary>
    [DataContract()]
    [KnownType(typeof(TimeSeriesSettingBase))]
    public class LoggingUserSetting : TimeSeriesSettingBase
    {
        #region シングルトンパターンによる実装
        //コンストラクタ private/デフォルトコンストラクタの省略
        static LoggingUserSetting instance;

        /// <summary>
        /// 計測終了
        /// </summary>
        [DataMember(Order = 0)]
        public bool IsStopInstrument { get; set; }

        /// <summary>
        /// ユーザ設定情報を取得する
        /// </summary>
        /// <returns>ユーザー設定</returns>
        public static LoggingUserSetting GetInstance()
        {
            // The first call caches the object, so IsStopInstrument changes made through it are
            // what Save later writes.
            if (instance != null) { return instance; }

            instance = new LoggingUserSetting().Load() as LoggingUserSetting;
            if (instance == null) { return new LoggingUserSetting(); }
            return instance;
        }
        #endregion

        /// <summary>
        /// データを保存する
        /// </summary>
        public override void Save()
        {
            // Nothing is written before GetInstance has created the shared object, and write
            // failures are swallowed.
            if (instance == null) { return; }
            try
            {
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
            LoggingUserSetting setting = null;
            try
            {
                // A null result and an exception both fall back to a default object with
                // IsStopInstrument false.
                setting = JsonSerializer.DeserializeFromFile<LoggingUserSetting>(FullPath, Encoding.UTF8);
                if (setting == null) { return new LoggingUserSetting(); }
            }
            catch
            {
                return new LoggingUserSetting();
            }
            return setting;
        }

        /// <summary>
        /// デフォルトコンストラクタ
        /// </summary>
        LoggingUserSetting() : base(typeof(LoggingUserSetting)) { }

        /// <summary>
        /// デシリアライズイベントハンドラ
        /// </summary>
        /// <param name="context">ストリーミング状態情報</param>
        [OnDeserializing()]
        void OnDeserializing(StreamingContext context)
        {
            // The path members are excluded from the data contract, so they must be rebuilt here
            // before stored values are applied, or Save would have no FullPath.
            Initialize(typeof(LoggingUserSetting));
        }
    }
}
