/*
 * Event data for channel operations: Mode selects one of the PROCESS_MODE actions, ID names the
 * channel concerned and Tag carries any extra object. All three have public setters, so callers
 * fill them in after construction instead of passing them to a constructor.
 */
using System;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class ChannelEventArgs : EventArgs
    {
        public enum PROCESS_MODE
        {
            SWITCH,                 // チャネルの表示非表示切替
            FOCUS,                  // フォーカス切替
            UNIT_EDIT,              // チャネルの単位編集
            CAPTION_EDIT,           // チャネル名編集
            COLOR_EDIT,             // チャネルの色編集
            UPDATE,                 // チャネル変更後のアップデート
            FIND_TREE,              // TreeView内のチャネル特定
            RESET_CHANNEL,          // チャネルTreeの再生成
            LOGGING_STOP,           // ロギング停止
            SWITCH_CH_YAXIS,        // チャネルのY軸表示非表示切替
            UPDATE_CH_YAXIS,        // Y軸設定変更を適用したチャネル情報を更新する
        }

        public PROCESS_MODE Mode { get; set; }

        public string ID { get; set; }

        public object Tag { get; set; }
    }
}
