namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// LAN機器ごとの設定ポート番号
    /// </summary>
    public enum ELanInstrumentPort : int
    {
        /// <summary>
        /// マニュアル入力
        /// </summary>
        _Manual = -3,
        /// <summary>
        /// ポート設定不要
        /// </summary>
        _ = -1, 
        /// <summary>
        /// LR8400ポート番号
        /// </summary>
        _LR8400 = 8802,
        /// <summary>
        /// LR8401ポート番号
        /// </summary>
        _LR8401 = 8802,
        /// <summary>
        /// LR8402ポート番号
        /// </summary>
        _LR8402 = 8802,
        /// <summary>
        /// LR8410ポート番号
        /// </summary>
        _LR8410 = 8802,
        /// <summary>
        /// LR8416ポート番号
        /// </summary>
        _LR8416 = 8802,
        /// <summary>
        /// LR8450ポート番号
        /// </summary>
        _LR8450 = 8802,
        /// <summary>
        /// PW3360ポート番号
        /// </summary>
        _PW3360 = 3360,
        /// <summary>
        /// PW3365ポート番号
        /// </summary>
        _PW3365 = 3365,
        /// <summary>
        /// PQ3100ポート番号
        /// </summary>
        _PQ3100 = 3100,
        /// <summary>
        /// PW3390ポート番号
        /// </summary>
        _PW3390 = 3390,
        /// <summary>
        /// PW6001ポート番号
        /// </summary>
        _PW6001 = 23, 
        /// <summary>
		/// 3390ポート番号
		/// </summary>
        _3390 = 3390, 
        /// <summary>
        /// PQ3198ポート番号
        /// </summary>
        _PQ3198 = 6866,
        /// <summary>
        /// MR6000ポート番号
        /// </summary>
        _MR6000 = 6866
    };
}
