/*
 * Reads big-endian binary data. Each overridden read takes exactly its width in bytes, reverses
 * them when the host is little-endian, and converts them with BitConverter. Only the overridden
 * reads swap bytes; every other BinaryReader read keeps the base behavior.
 */
using System;

namespace System.IO
{
    public class BigEndianBinaryReader : BinaryReader
    {
        public BigEndianBinaryReader(Stream input)
            : base(input)
        {
                     
        }
        public override Int16 ReadInt16()
        {
            // If the stream ends early, ReadBytes returns fewer bytes, and BitConverter then
            // throws an ArgumentException or a subtype instead of EndOfStreamException. The other
            // overrides behave the same way.
            byte[] val = ReadBytes(2);
            if (BitConverter.IsLittleEndian)
            {
                Array.Reverse(val);
            }
            return BitConverter.ToInt16(val, 0);
        }

        public override Int32 ReadInt32()
        {
            byte[] val = ReadBytes(4);
            if (BitConverter.IsLittleEndian)
            {
                Array.Reverse(val);
            }
            return BitConverter.ToInt32(val, 0);
        }


        public override UInt32 ReadUInt32()
        {
            byte[] val = ReadBytes(4);
            if (BitConverter.IsLittleEndian)
            {
                Array.Reverse(val);
            }
            return BitConverter.ToUInt32(val, 0);
        }

        public override Int64 ReadInt64()
        {
            byte[] val = ReadBytes(8);
            if (BitConverter.IsLittleEndian)
            {
                Array.Reverse(val);
            }
            return BitConverter.ToInt64(val, 0);
        }

        public override UInt64 ReadUInt64()
        {
            byte[] val = ReadBytes(8);
            if (BitConverter.IsLittleEndian)
            {
                Array.Reverse(val);
            }
            return BitConverter.ToUInt64(val, 0);
        }

        public override Single ReadSingle()
        {
            byte[] val = ReadBytes(4);
            if (BitConverter.IsLittleEndian)
            {
                Array.Reverse(val);
            }
            return BitConverter.ToSingle(val, 0);
        }
    }
}
