namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    using System;

    /// <summary>
    /// These are arguments for wave view requests. Tag's content depends on Mode, and the enum
    /// values are ordinal, starting at 0.
    /// </summary>
    public class WaveEventArgs : EventArgs
    {
        /// <summary>
        /// 処理モード
        /// </summary>
        public enum PROCESS_MODE
        {
            /// <summary> 波形 全体表示 </summary>
            OVERALL_VIEW = 0,

            /// <summary> 時間軸 移動 </summary>
            POSITION_MOVE,

            /// <summary> パネル選択 </summary>
            PANEL_SELECT,

            /// <summary> ディスプレイ更新 </summary>
            DISPLAY_UPDATE,

            /// <summary> データ出力（.CSV） </summary>
            OUTPUT_CSV,

            /// <summary> 画像データ出力 </summary>
            OUTPUT_IMAGE,

            /// <summary> カーソル移動 </summary>
            CURSOR_MOVE,

            /// <summary> 任意点 追加 #14107</summary>
            ARBITRAL_ADD,

            /// <summary> 任意点 削除 #14107</summary>
            ARBITRAL_DEL,

            /// <summary> 任意点 編集 #14107</summary>
            ARBITRAL_EDIT,

            /// <summary> イベント追加 </summary>
            EVENT_ADD,

            /// <summary> ロガー： 縦軸表示設定変更 </summary>
            DISPLAY_Y_SETTING,

            /// <summary> ロガー： グラフ/一覧表示切り替え </summary>
            LOGGING_SWITCH_VIEW_MODE,

            /// <summary> 電力計算時 </summary>
            POWER_CALC,

            /// <summary> 高調波解析 #18688 </summary>
            HARMONICS_GRAPH,

            /// <summary> 高調波解析 #18688 </summary>
            HARMONICS_WAVE,

            /// <summary> 高調波解析 #18688 </summary>
            HARMONICS_SETTING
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
