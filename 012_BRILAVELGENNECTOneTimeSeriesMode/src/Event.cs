namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// 事象の種別
    /// </summary>
    public enum EventType
    {
        /// <summary>
        /// Numbering starts at 1, so 0 is not a valid EventType.
        /// </summary>
        Arbitral = 1,
        Channel = 2,
        _Arbitral = Arbitral,
        ANY = Arbitral,
        Analysis = Channel,
        ANALYZE = Channel,
        PulseEvent = 3
    }

    /// <summary>
    /// 解析/アラームで取り扱う時間軸の種別
    /// </summary>
    public enum TimeAxisType
    {
        /// <summary>
        /// 絶対値
        /// </summary>
        Absolute = 0,

        /// <summary>
        /// トリガ位置
        /// </summary>
        Relative_Trig_Pos = 1,

        /// <summary>
        /// 先頭からの相対
        /// </summary>
        Relative_First_Pos = 2,

        _Absolute = Absolute,
        _RelativeTrigger = Relative_Trig_Pos,
        _Relative = Relative_First_Pos
    }
}
