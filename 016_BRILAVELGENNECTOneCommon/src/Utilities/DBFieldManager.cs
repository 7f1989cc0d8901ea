using System;
using System.Text;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// DB フィールド名の管理
    /// </summary>
    public static class DBFieldManager
    {
        /// <summary>
        /// 列挙値から DB のフィールド名（小文字のスネークケース: CoFolders → co_folders）を返します。
        /// </summary>
        public static string GetFieldName(Enum field)
        {
            string name = field.ToString();
            var sb = new StringBuilder();
            for (int i = 0; i < name.Length; i++)
            {
                char c = name[i];
                if (char.IsUpper(c) && i > 0 && char.IsLower(name[i - 1]))
                {
                    sb.Append('_');
                }
                sb.Append(char.ToLowerInvariant(c));
            }
            return sb.ToString();
        }
    }
}
