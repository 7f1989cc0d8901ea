using System;

namespace MonitoringLibrary.XAccess
{
    /// <summary>
    /// リアルタイム記録設定取得情報クラス。
    /// </summary>
    public class RealTimeLoggingInformation
    {
        /// <summary>
        /// 設定済かを取得・設定します。
        /// </summary>
        public bool IsInitialize { get; set; }

        /// <summary>
        /// 周期を取得・設定します。
        /// </summary>
        public TimeSpan Interval { get; set; }

        /// <summary>
        /// 記録方式を取得・設定します。
        /// </summary>
        public bool IsLoggingTypeContinuous { get; set; }

        /// <summary>
        /// 記録開始日時を取得・設定します。
        /// </summary>
        public DateTime Start { get; set; }

        /// <summary>
        /// 記録停止日時を取得・設定します。
        /// </summary>
        public DateTime Stop { get; set; }

        /// <summary>
        /// 残り記録時間を取得・設定します。
        /// </summary>
        public TimeSpan RemainTime { get; set; }
    }
}
