
namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// 「製品データ・PDF・プラグイン独自データ」グループ名
    /// </summary>
    public enum EDataGroupDB
    {
        /// <summary> 製品データ </summary>
        Data,
        /// <summary> PDF:予約領域 </summary>
        PDF,
        /// <summary> プラグイン独自データ:予約領域 </summary>
        PluginSpecific,
        /// <summary> 不明なグループ登録用 </summary>
        Unknown,
        /// <summary> モニタリング（ダッシュボード）のロギングデータ </summary>
        Monitoring,
        /// <summary> モニタリング（ウィンドウ）のロギングデータ </summary>
        MonitoringWindow,
        /// <summary> 演算データ </summary>
        Calculation,
        /// <summary> Data の別名 </summary>
        Gennect = Data
    };
}
