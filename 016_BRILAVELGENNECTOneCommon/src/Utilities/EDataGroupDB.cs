using System.Data.SQLite;
using System.Management;
using System.Security.Cryptography;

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
        Unknown
    };
}
