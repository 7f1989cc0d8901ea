namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// 取込を許可するファイルグループ種別
    /// </summary>
    public enum EFileGroup
    {
        /// <summary> 製品データファイル </summary>
        Data,
        /// <summary> 画像ファイル </summary>
        Image,
        /// <summary> PDF:予約領域 </summary>
        PDF,
        /// <summary> プラグイン独自データ:予約領域 </summary>
        PluginSpecific,
        /// <summary> その他ファイル </summary>
        Unknown
    };
}
