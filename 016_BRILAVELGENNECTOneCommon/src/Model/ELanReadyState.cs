namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// Lan準備状態
    /// </summary>
    public enum ELanReadyState : int
    {
        /// <summary>
        /// 対象外
        /// </summary>
        NONE = 0,
        /// <summary>
        /// 未接続状態
        /// </summary>
        NOT_CONNECTED = 1,
        /// <summary>
        /// 検出状態
        /// </summary>
        DISCOVERED = 2,
        /// <summary>
        /// 接続状態
        /// </summary>
        CONNECTED =3,
        Ready = 4,
        Current = 5,
        /// <summary> 別名 </summary>
        Disconnected = NOT_CONNECTED,
        Discovered = DISCOVERED,
        Connected = CONNECTED,
        ELanReadyState_Ready = Ready
    }
}
