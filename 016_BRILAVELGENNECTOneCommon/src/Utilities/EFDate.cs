namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary> 年月日フィルタ タイプ </summary>
    public enum EFDate
    {
        /// <summary> 制限なし </summary>
        All,
        /// <summary> 今日 </summary>
        Today,
        /// <summary> 今週 </summary>
        ThisWeek,
        /// <summary> 今月 </summary>
        ThisMonth,
        /// <summary>
        /// Lies after the fixed ranges; its meaning is set where the filter is used.
        /// </summary>
        Any,
    };
}
