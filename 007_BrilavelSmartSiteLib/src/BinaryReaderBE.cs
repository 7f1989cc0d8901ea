/*
 * Reads big-endian numbers from a memory stream. Each numeric override reads the raw bytes,
 * reverses them, and lets BitConverter decode them in the host's order, which yields big-endian
 * decoding on little-endian machines.
 */
using System;
using System.IO;

namespace Brilavel.SmartSite.Lib
{
    public class BinaryReaderBE : System.IO.BinaryReader
    {
        public BinaryReaderBE(MemoryStream m)
            : base(m)
        {
        }

        /// <summary>
        /// Returns a reversed copy, e.g. {0x12, 0x34} becomes {0x34, 0x12}. Near the end of the
        /// stream ReadBytes returns fewer bytes, and BitConverter then throws ArgumentException.
        /// </summary>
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

        public override short ReadInt16()
        {
            return BitConverter.ToInt16(ConvEndian(base.ReadBytes(2)), 0);
        }

        public override ushort ReadUInt16()
        {
            return BitConverter.ToUInt16(ConvEndian(base.ReadBytes(2)), 0);
        }

        public override int ReadInt32()
        {
            return BitConverter.ToInt32(ConvEndian(base.ReadBytes(4)), 0);
        }

        public override uint ReadUInt32()
        {
            return BitConverter.ToUInt32(ConvEndian(base.ReadBytes(4)), 0);
        }

        public override float ReadSingle()
        {
            return BitConverter.ToSingle(ConvEndian(base.ReadBytes(4)), 0);
        }

        public override double ReadDouble()
        {
            return BitConverter.ToDouble(ConvEndian(base.ReadBytes(8)), 0);
        }
    }
}
