using System;

namespace BRILAVEL.GENNECT.One.Common.Model.EventArg
{
    /// <summary>
    /// ロギングが使用者の操作以外で終わったときの理由
    /// </summary>
    public class LoggingAbortEventArgs : EventArgs
    {
        public enum ABORT_TYPE
        {
            /// <summary> 中断なし </summary>
            None = 0,
            NONE = None,
            /// <summary> 保存先の空き容量が足りない </summary>
            NotEnoughStorage,
            Strage = NotEnoughStorage,
            LIMIT_OVER_AVAILABLE_STORAGE = NotEnoughStorage,
            /// <summary> 測定器から応答が無い </summary>
            Timeout,
            /// <summary> チャンネルのデータファイルを開けない </summary>
            FILE_OPEN_ERROR,
        }

        /// <summary> 理由 </summary>
        public ABORT_TYPE Type { get; set; }

        /// <summary> 付加情報（測定器を止めずに残すか、など） </summary>
        public object Tag { get; set; }
    }
}
