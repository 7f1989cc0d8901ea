namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary> 種別フィルタ タイプ </summary>
    public enum EFType
    {
        /// <summary>
        /// All comes first, so it takes the default value 0.
        /// </summary>
        All,
        /// <summary> バッテリ </summary>
        Battery,
    };
}
