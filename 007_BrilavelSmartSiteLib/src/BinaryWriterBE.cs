/*
 * Writes numbers in big-endian byte order. Each override swaps the bytes of the value and hands
 * the swapped value to the base little-endian writer. Write(uint) and Write(double) only raise a
 * failed Trace assertion and write nothing, and Write(byte[]) reverses the whole array.
 */
using System;
using System.IO;

namespace Brilavel.SmartSite.Lib
{
    public class BinaryWriterBE : System.IO.BinaryWriter
    {

        public BinaryWriterBE(Stream s)
            : base(s)
        {
        }

        private byte[] ConvEndian(byte[] b)
        {
            int idx = b.GetUpperBound(0);
            byte[] ret = new byte[idx + 1];
            for (int i = 0; i <= b.GetUpperBound(0); i++)
            {
                ret[i] = b[idx - i];
            }
            return ret;
        }

        private int Conv4ByteEndian(int i)
        {

            // Moves each byte to its mirrored position, and the masks keep sign bits from the
            // arithmetic right shifts out. Example: 0x12345678 gives 0x78000000 + 0x560000 +
            // 0x3400 + 0x12 = 0x78563412.
            return ((i << 24) + ((i << 8) & 0xFF0000) + ((i >> 8) & 0xFF00) + ((i >> 24) & 0xFF));
        }

        private float Conv4ByteEndianMC(float s)
        {

            float ret = 0;
            byte[] b = BitConverter.GetBytes(s);
            ret = ToSingle(b, 0);

            return ret;
        }

        private short Conv2ByteEndian(short s)
        {

            // Example: 0x1234 gives 0x12 + 0x3400 = 0x3412. The unchecked cast lets the left shift
            // push the low byte into a negative short.
            return (short)(((short)(s >> 8) & 0xFF) + unchecked((short)(s << 8)));
        }

        private ushort Conv2ByteEndian(ushort s)
        {

            return (ushort)(((ushort)(s >> 8) & 0xFF) + unchecked((ushort)(s << 8)));
        }

        private float ToSingle(byte[] Bytes, int StartIndex)
        {

            byte[] Buffer = new byte[4];
            for (int i = 0; i <= 3; i++)
            {
                Buffer[i] = Bytes[StartIndex + 3 - i];
            }
            return BitConverter.ToSingle(Buffer, 0);
        }

        public override void Write(short value)
        {
            base.Write(Conv2ByteEndian(value));
        }

        public override void Write(ushort value)
        {
            base.Write(Conv2ByteEndian(value));
        }

        public override void Write(int value)
        {
            base.Write(Conv4ByteEndian(value));
        }

        public override void Write(uint value)
        {
            System.Diagnostics.Trace.Assert(false, "Write(UInteger) Not Support!");
        }

        public override void Write(double value)
        {
            System.Diagnostics.Trace.Assert(false, "Write(Double) Not Support!");
        }

        public override void Write(float value)
        {

            base.Write(Conv4ByteEndianMC(value));
        }

        /// <summary>
        /// Reverses the entire buffer rather than each value, e.g. {1, 2, 3} is written as {3, 2,
        /// 1}.
        /// </summary>
        public override void Write(byte[] buffer)
        {
            base.Write(ConvEndian(buffer));
        }
    }
}
