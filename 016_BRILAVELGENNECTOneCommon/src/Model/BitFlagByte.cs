using System;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// ビットマスク用Byte列挙体
    /// </summary>
    [Flags]
    public enum BitFlagByte : byte
    {
        /// <summary>
        /// Bit0
        /// </summary>
        Bit0 = 0x01,
        /// <summary>
        /// Bit1
        /// </summary>
        Bit1 = 0x02,
        /// <summary>
        /// Bit2
        /// </summary>
        Bit2 = 0x04,
        /// <summary>
        /// Bit3
        /// </summary>
        Bit3 = 0x08,
        /// <summary>
        /// Bit4
        /// </summary>
        Bit4 = 0x10,
        /// <summary>
        /// Bit5
        /// </summary>
        Bit5 = 0x20,
        /// <summary>
        /// Bit6
        /// </summary>
        Bit6 = 0x40,
        /// <summary>
        /// Bit7
        /// </summary>
        Bit7 = 0x80,
    }
}
