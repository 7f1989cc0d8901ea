namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// データベース操作種別
    /// </summary>
    public enum DBAction
    {
        /// <summary>
        /// 更新
        /// </summary>
        Update = 0, 
        /// <summary>
        /// 追加
        /// </summary>
        Add = 1,
        /// <summary>
        /// 削除
        /// </summary>
        Delete = 2, 
        /// <summary>
        /// 検索
        /// </summary>
        Select = 3
    }
}
