/*
 * Round-trips a short, an int and a float through BinaryWriterBE and BinaryReaderBE, and pins the
 * ten bytes written in between.
 */
using System.IO;
using Brilavel.SmartSite.Lib;
using Xunit;

namespace CSharpTests.P007
{
    public class BigEndianTests
    {
        [Fact]
        public void WriterPutsMostSignificantByteFirstAndReaderReadsItBack()
        {
            var ms = new MemoryStream();
            var w = new BinaryWriterBE(ms);
            w.Write((short)0x0102);
            w.Write(0x03040506);
            w.Write(1.5f);
            w.Flush();
            byte[] bytes = ms.ToArray();
            // IEEE 754 gives 1.5f the bits 0x3FC00000, so big-endian order writes 3F C0 00 00
            // after the six integer bytes.
            Assert.Equal(new byte[] { 1, 2, 3, 4, 5, 6, 0x3F, 0xC0, 0, 0 }, bytes);

            var r = new BinaryReaderBE(new MemoryStream(bytes));
            Assert.Equal(0x0102, r.ReadInt16());
            Assert.Equal(0x03040506, r.ReadInt32());
            Assert.Equal(1.5f, r.ReadSingle());
        }
    }
}
