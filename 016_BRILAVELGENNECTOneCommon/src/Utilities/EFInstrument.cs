namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary> 機種フィルタ タイプ </summary>
    public enum EFInstrument
    {
        /// <summary>
        /// All comes first, so it takes the default value 0.
        /// </summary>
        All,
        /// <summary> BT3554 </summary>
        BT3554,
        /// <summary> BT3554_01 </summary>
        BT3554_01,
    };
}
