/*
 * Reads 16-, 32- and 64-bit integers and 32- and 64-bit floating-point values from a byte array in
 * big-endian order, with the most significant byte first, whatever byte order the machine uses.
 * Every method checks its arguments in the same order: a null array, then a start index outside
 * the array, then too few bytes left. The unsigned readers and the float readers repeat these
 * checks and then reuse the signed readers, reinterpreting the resulting bits without any numeric
 * conversion.
 */
using System;
using System.Security;
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public static class BitConverterBigEndian
    {
        [SecuritySafeCritical]
        public static unsafe short ToInt16(Byte[] value, Int32 startIndex)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            // Casting to UInt32 also rejects negative indexes in the same test: -1 becomes
            // 4294967295, which is at least the array length.
            if (((UInt32)startIndex) >= value.Length)
            {
                throw new ArgumentOutOfRangeException("startIndex");
            }
            // For example, with a 5-byte array and startIndex 4 only one byte remains, and since 4
            // is greater than 3 the call throws.
            if (startIndex > value.Length - 2)
            {
                throw new ArgumentException("value");
            }
            fixed (Byte* pbyte = &value[startIndex])
            {
                // The bytes 0x12, 0x34 give 0x1234. The bytes 0xFF, 0xFE give 0xFFFE, which the
                // short cast turns into -2.
                return (short)((*pbyte << 8) | pbyte[1]);
            }
        }
        [SecuritySafeCritical]
        public static unsafe int ToInt32(Byte[] value, int startIndex)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (((UInt32)startIndex) >= value.Length)
            {
                throw new ArgumentOutOfRangeException("startIndex");
            }
            if (startIndex > value.Length - 4)
            {
                throw new ArgumentException("value");
            }
            fixed (Byte* pbyte = &value[startIndex])
            {
                // Each byte is promoted to int before shifting. A first byte of 0x80 or more
                // therefore sets the sign bit and gives a negative result.
                return (int)((*pbyte << 24) | (pbyte[1] << 16) | (pbyte[2] << 8) | pbyte[3]);
            }
        }
        [SecuritySafeCritical]
        public static unsafe long ToInt64(Byte[] value, int startIndex)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (((UInt32)startIndex) >= value.Length)
            {
                throw new ArgumentOutOfRangeException("startIndex");
            }
            if (startIndex > value.Length - 8)
            {
                throw new ArgumentException("value");
            }
            fixed (Byte* pbyte = &value[startIndex])
            {
                // hi holds the first four bytes, which make up the upper 32 bits of the result.
                int hi = (int)(*pbyte << 24) | (pbyte[1] << 16) | (pbyte[2] << 8) | pbyte[3];
                // Casting the lower word to uint zero-extends it. Kept as int, a lower word such
                // as 0x80000000 would sign-extend and set all of the upper 32 bits, overwriting
                // hi.
                return (uint)((pbyte[4] << 24) | (pbyte[5] << 16) | (pbyte[6] << 8) | pbyte[7]) | ((long)hi << 32);
            }
        }
        public static UInt16 ToUInt16(Byte[] value, int startIndex)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (((UInt32)startIndex) >= value.Length)
            {
                throw new ArgumentOutOfRangeException("startIndex");
            }
            if (startIndex > value.Length - 2)
            {
                throw new ArgumentException("value");
            }
            // The cast keeps the bit pattern, so bytes 0xFF, 0xFE read as short -2 come back as
            // 65534.
            return (UInt16)ToInt16(value, startIndex);
        }
        public static UInt32 ToUInt32(Byte[] value, int startIndex)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (((UInt32)startIndex) >= value.Length)
            {
                throw new ArgumentOutOfRangeException("startIndex");
            }
            if (startIndex > value.Length - 4)
            {
                throw new ArgumentException("value");
            }
            return (UInt32)ToInt32(value, startIndex);
        }
        public static UInt64 ToUInt64(Byte[] value, int startIndex)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (((UInt32)startIndex) >= value.Length)
            {
                throw new ArgumentOutOfRangeException("startIndex");
            }
            if (startIndex > value.Length - 8)
            {
                throw new ArgumentException("value");
            }
            return (UInt64)ToInt64(value, startIndex);
        }
        [SecuritySafeCritical]
        public static unsafe Single ToSingle(Byte[] value, int startIndex)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (((UInt32)startIndex) >= value.Length)
            {
                throw new ArgumentOutOfRangeException("startIndex");
            }
            if (startIndex > value.Length - 4)
            {
                throw new ArgumentException("value");
            }
            int i = ToInt32(value, startIndex);
            // The 32 bits are reinterpreted as an IEEE 754 single, so bytes 3F 80 00 00 give 1.0f.
            return *((float*)&(i));
        }
        [SecuritySafeCritical]
        public static unsafe Double ToDouble(Byte[] value, int startIndex)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (((UInt32)startIndex) >= value.Length)
            {
                throw new ArgumentOutOfRangeException("startIndex");
            }
            if (startIndex > value.Length - 8)
            {
                throw new ArgumentException("value");
            }
            long l = ToInt64(value, startIndex);
            // The 64 bits are reinterpreted as an IEEE 754 double, so bytes 3F F0 followed by six
            // zero bytes give 1.0.
            return *((double*)&(l));
        }
    }
}
