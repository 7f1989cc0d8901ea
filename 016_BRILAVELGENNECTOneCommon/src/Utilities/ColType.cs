using System;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// SQLiteのカラム型
    /// </summary>
    public enum ColType
    {
        /// <summary>
        /// 文字列
        /// </summary>
        Text,
        /// <summary>
        /// 日時
        /// </summary>
        DateTime,
        /// <summary>
        /// 整数
        /// </summary>
        Integer,
        /// <summary>
        /// 少数
        /// </summary>
        Decimal,
        /// <summary>
        /// 2進数
        /// </summary>
        BLOB
    }
}
