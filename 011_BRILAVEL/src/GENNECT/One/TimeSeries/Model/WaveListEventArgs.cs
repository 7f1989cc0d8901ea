namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    using System;

    /// <summary>
    /// Mode tells the receiver which action is requested. Tag carries a payload whose type depends
    /// on the mode.
    /// </summary>
    public class WaveListEventArgs : EventArgs
    {
        /// <summary>
        /// 処理モード
        /// </summary>
        public enum PROCESS_MODE
        {
            /// <summary> 対象事象に表示移動する </summary>
            EVENT_JUMP = 0,

            /// <summary> イベントコメント更新 </summary>
            EVENT_COMMENT_UPDATE,

            /// <summary> カーソル移動 </summary>
            EVENT_MOVE_CURSOR,

            /// <summary> カーソル消去 </summary>
            EVENT_DELETE_CURSOR,

            /// <summary> カーソルAB移動 </summary>
            EVENT_MOVE_CURSOR_AB,

            /// <summary> フォーカス対象を切り替える </summary>
            EVENT_FOCUS_ID,

            /// <summary> フォーカス対象を切り替える </summary>
            EVENT_FOCUS_EVENT,

            /// <summary> イベントのフラグ コメントや拡張テキストが入った場合 </summary>
            EVENT_FLAG_SET,

            /// <summary> パネルを表示する。 </summary>
            EVENT_WAVE_DISPLAY
        }

        /// <summary>
        /// 処理モード
        /// </summary>
        public PROCESS_MODE Mode { get; set; }

        /// <summary>
        /// object.
        /// </summary>
        public object Tag { get; set; }
    }
}
