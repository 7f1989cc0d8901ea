using System;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// DB フィールド名の管理
    /// </summary>
    public static class DBFieldManager
    {
        /// <summary>
        /// 列挙値から DB のフィールド名（小文字: CoFolders → cofolders）を返します。
        /// </summary>
        public static string GetFieldName(Enum field)
        {
            return field.ToString().ToLowerInvariant();
        }
    }
}
