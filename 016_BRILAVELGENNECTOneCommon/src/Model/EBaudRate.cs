namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// ボーレート
    /// </summary>
    public enum EBaudRate : int
    {
        /// <summary>
        /// 110ボーレート
        /// </summary>
        B_110 = 110,
        /// <summary>
        /// 300ボーレート
        /// </summary>
        B_300 = 300,
        /// <summary>
        /// 600ボーレート
        /// </summary>
        B_600 = 600,
        /// <summary>
        /// 1200ボーレート
        /// </summary>
        B_1200 = 1200,
        /// <summary>
        /// 2400ボーレート
        /// </summary>
        B_2400 = 2400,
        /// <summary>
        /// 4800ボーレート
        /// </summary>
        B_4800 = 4800,
        /// <summary>
        /// 9600ボーレート
        /// </summary>
        B_9600 = 9600,
        /// <summary>
        /// 14400ボーレート
        /// </summary>
        B_14400 = 14400,
        /// <summary>
        /// 19200ボーレート
        /// </summary>
        B_19200 = 19200,
        /// <summary>
        /// 38400ボーレート
        /// </summary>
        B_38400 = 38400,
        /// <summary>
        /// 57600ボーレート
        /// </summary>
        B_57600 = 57600,
        /// <summary>
        /// 115200ボーレート
        /// </summary>
        B_115200 = 115200,
        /// <summary>
        /// 230400ボーレート
        /// </summary>
        B_230400 = 230400,
        /// <summary>
        /// 460800ボーレート
        /// </summary>
        B_460800 = 460800,
        /// <summary>
        /// 921600ボーレート
        /// </summary>
        B_921600 = 921600
    }
}
