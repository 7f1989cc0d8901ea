using System;
using System.IO;
using System.Linq;
using System.Text;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Model.FileParser;
using Xunit;

namespace CSharpTests.P016
{
    public class FileParserTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "p016parse-" + Guid.NewGuid());

        public FileParserTests()
        {
            Directory.CreateDirectory(dir);
        }

        public void Dispose()
        {
            Directory.Delete(dir, true);
        }

        private string Write(string name, byte[] content)
        {
            string path = Path.Combine(dir, name);
            File.WriteAllBytes(path, content);
            return path;
        }

        private string Write(string name, string text)
        {
            return Write(name, Encoding.UTF8.GetBytes(text));
        }

        /// <summary>LR5000 module .ini: model, 12-digit serial and the calendar start and end (a day later unless given) in seconds from 2000-01-01.</summary>
        private static byte[] Lr5000Ini(string model, string serial, DateTime start, DateTime? end = null)
        {
            var bytes = new byte[80];
            Encoding.ASCII.GetBytes(model).CopyTo(bytes, 2);
            Encoding.ASCII.GetBytes(serial).CopyTo(bytes, 14);
            BitConverter.GetBytes((uint)(start - new DateTime(2000, 1, 1)).TotalSeconds).CopyTo(bytes, 68);
            BitConverter.GetBytes((uint)((end ?? start.AddDays(1)) - new DateTime(2000, 1, 1)).TotalSeconds).CopyTo(bytes, 72);
            return bytes;
        }

        /// <summary>LR5000 daily data file: its first and last sample times in seconds from 2000-01-01 at bytes 4 and 8.</summary>
        private static byte[] Lr5000Bin(DateTime first, DateTime last)
        {
            var bytes = new byte[24];
            BitConverter.GetBytes((uint)(first - new DateTime(2000, 1, 1)).TotalSeconds).CopyTo(bytes, 4);
            BitConverter.GetBytes((uint)(last - new DateTime(2000, 1, 1)).TotalSeconds).CopyTo(bytes, 8);
            return bytes;
        }

        /// <summary>PQ3198 .evt: the event time in seconds from 1980-01-01, big-endian at byte 12.</summary>
        private static byte[] Pq3198Evt(DateTime eventTime)
        {
            var bytes = new byte[64];
            uint seconds = (uint)(eventTime - new DateTime(1980, 1, 1)).TotalSeconds;
            bytes[12] = (byte)(seconds >> 24);
            bytes[13] = (byte)(seconds >> 16);
            bytes[14] = (byte)(seconds >> 8);
            bytes[15] = (byte)seconds;
            return bytes;
        }

        /// <summary>LR84xx .mem: 512-byte blocks of 12-character fields (header with the trigger date and time, then a HW-001 record).</summary>
        private static byte[] Lr84Mem()
        {
            var bytes = new byte[1024];
            Action<int, int, string> put = (block, field, text) => Encoding.ASCII.GetBytes(text).CopyTo(bytes, block * 512 + field * 12);
            put(0, 0, "LR8450");
            put(0, 1, "2");
            put(0, 7, "24-05-17");
            put(0, 8, "10:20:30");
            put(1, 0, "HW-001");
            put(1, 2, "1s");
            put(1, 3, "600");
            put(1, 6, "0");
            return bytes;
        }

        private const string DateTimeStatusCsv =
            "Date,Time,Status,U1,I1\r\n" +
            "2024/05/17,10:20:30,0,100.1,1.1\r\n" +
            "2024/05/17,10:25:30,0,100.2,1.2\r\n" +
            "2024/05/17,10:30:30,0,100.3,1.3\r\n";

        [Fact]
        public void Factory_parser_reads_model_serial_and_times_of_each_file_type()
        {
            // LR5000 .ini (binary module header)
            var ini = Factory.createParser(Write("123456789012_001.ini", Lr5000Ini("LR5041", "000123456789", new DateTime(2024, 5, 17, 8, 0, 0))), "000000000", "LR5000").Parse();
            Assert.Equal("LR5000Series", ini.Type);
            Assert.Equal(new[] { "LR5041" }, ini.Model);
            Assert.Equal(new[] { "000123456789" }, ini.Serial);
            Assert.Equal("2024-05-17 08:00:00", ini.Datetime);

            // LR5000 .hrp2: the module files in <name>/SET/Module are combined
            string moduleDir = Path.Combine(dir, "REC0001", "SET", "Module");
            Directory.CreateDirectory(moduleDir);
            File.WriteAllBytes(Path.Combine(moduleDir, "000123456789_001.ini"), Lr5000Ini("LR5041", "000123456789", new DateTime(2024, 5, 17, 8, 0, 0)));
            File.WriteAllBytes(Path.Combine(moduleDir, "000987654321_002.ini"), Lr5000Ini("LR5042", "000987654321", new DateTime(2024, 5, 16, 7, 0, 0)));
            var hrp2 = Factory.createParser(Write("REC0001.hrp2", new byte[16]), "000000000", "LR5000").Parse();
            Assert.Equal("LR5000Series", hrp2.Type);
            Assert.Equal(new[] { "LR5041", "LR5042" }, hrp2.Model.OrderBy(m => m));
            Assert.Equal(new[] { "000123456789", "000987654321" }, hrp2.Serial.OrderBy(m => m));
            Assert.Equal("2024-05-16 07:00:00", hrp2.Datetime);

            // LR5000 .hrp2 whose module (a serial past 2^31) recorded from 16 May 10:00 to 17 May 08:30,
            // one data file a day under <name>/Yyyyy_MM: the span runs from the first to the last sample
            string recDir = Path.Combine(dir, "REC0002");
            Directory.CreateDirectory(Path.Combine(recDir, "SET", "Module"));
            Directory.CreateDirectory(Path.Combine(recDir, "Y2024_05"));
            File.WriteAllBytes(Path.Combine(recDir, "SET", "Module", "220000000001_001.ini"), Lr5000Ini("LR5041", "220000000001", new DateTime(2024, 5, 16, 10, 0, 0), new DateTime(2024, 5, 17, 9, 0, 0)));
            File.WriteAllBytes(Path.Combine(recDir, "Y2024_05", "D16_220000000001_001.bin"), Lr5000Bin(new DateTime(2024, 5, 16, 10, 0, 0), new DateTime(2024, 5, 16, 23, 59, 59)));
            File.WriteAllBytes(Path.Combine(recDir, "Y2024_05", "D17_220000000001_001.bin"), Lr5000Bin(new DateTime(2024, 5, 17, 0, 0, 0), new DateTime(2024, 5, 17, 8, 30, 0)));
            var span = Factory.createParser(Write("REC0002.hrp2", new byte[16]), "000000000", "LR5000").Parse();
            Assert.Equal(new[] { "220000000001" }, span.Serial);
            Assert.Equal("2024-05-16 10:00:00", span.Datetime);
            Assert.Equal("2024/05/16 10:00:00 - 2024/05/17 08:30:00", span.Comment);

            // LR8450 .mem (start from the trigger time, end after 600 samples of 1 s) and .csv
            var mem = Factory.createParser(Write("DATA0001.mem", Lr84Mem()), "555555555", "LR8450").Parse();
            Assert.Equal("Logger", mem.Type);
            Assert.Equal(new[] { "LR8450#555555555" }, mem.Instrument);
            Assert.Equal("2024/05/17 10:20:30", mem.Datetime);
            Assert.Equal("2024/05/17 10:20:30～2024/05/17 10:30:29", mem.Comment);
            var lrCsv = Factory.createParser(Write("DATA0001.csv", "\"LR8450\"\r\n"), "555555555", "LR8450").Parse();
            Assert.Equal("Logger text data", lrCsv.Title);

            // PW3360 measurement .csv (START ... STOP)
            var pw336x = Factory.createParser(Write("PW3360.csv",
                "2024-05-17 09:00:00,START\r\nDate,Time,U1\r\n2024-05-17 09:00:00,0,100\r\n2024-05-17 09:10:00,STOP\r\n"), "111111111", "PW3360").Parse();
            Assert.Equal("PowerLogger", pw336x.Type);
            Assert.Equal(new[] { "PW3360" }, pw336x.Model);
            Assert.Equal(new[] { "111111111" }, pw336x.Serial);
            Assert.Equal("2024/05/17 09:00:00", pw336x.Datetime);
            Assert.Equal("2024/05/17 09:00:00～2024/05/17 09:10:00", pw336x.Comment);

            // PW3390, PW6001 and PW8001 .csv (Date,Time,Status layout; the end time read from the last row)
            foreach (var model in new[] { "PW3390", "PW6001", "PW8001" })
            {
                var h = Factory.createParser(Write(model + "_data.csv", DateTimeStatusCsv), "222222222", model).Parse();
                Assert.Equal("PowerAnalyzer", h.Type);
                Assert.Equal(new[] { model }, h.Model);
                Assert.Equal(new[] { model + "#222222222" }, h.Instrument);
                Assert.Equal("2024-05-17", h.Date);
                Assert.Equal("10:20:30", h.Time);
                Assert.Equal("2024-05-17 10:20:30", h.Datetime);
                Assert.Equal("2024/05/17 10:20:30～2024/05/17 10:30:30", h.Comment);
                Assert.Equal(string.Empty, h.Additional.Last());
            }

            // PQ3198 .evt (event time in the file)
            var evt = Factory.createParser(Write("EVT00001.evt", Pq3198Evt(new DateTime(2024, 5, 17, 11, 12, 13))), "333333333", "PQ3198").Parse();
            Assert.Equal(new[] { "PQ3198" }, evt.Model);
            Assert.Equal(new[] { "333333333" }, evt.Serial);
            Assert.Equal("2024-05-17 11:12:13", evt.Datetime);

            // MR6000 sampled wave text (trigger time in the file)
            var mr = Factory.createParser(Write("WAVE0001.txt", "\"sample\",\"MR6000\"\r\n\"REC\"\r\n\"Trigger Time\",\"05/17/24 12:34:56\"\r\n"), "444444444", "MR6000").Parse();
            Assert.Equal("Memory", mr.Type);
            Assert.Equal(new[] { "MR6000" }, mr.Model);
            Assert.Equal("2024/05/17 12:34:56", mr.Datetime);
        }

        [Fact]
        public void Factory_parser_reports_a_broken_or_foreign_file()
        {
            // A CSV that is not the model's: the power analyser parsers mark it, so 014 skips the model.
            Assert.Contains("Parse_Error", Factory.createParser(Write("other.csv", "hello,world\r\n1,2\r\n"), "", "PW3390", false).Parse().Additional);
            Assert.Contains("Parse_Error", Factory.createParser(Write("other6.csv", "hello,world\r\n1,2\r\n"), "", "PW6001", false).Parse().Additional);
            Assert.Contains("Parse_Error", Factory.createParser(Write("other8.csv", "hello,world\r\n1,2\r\n"), "", "PW8001", false).Parse().Additional);
            // The Date,Time,Status layout cut after its first data row has no end time to read.
            Assert.Contains("Parse_Error", Factory.createParser(Write("cut.csv", "Date,Time,Status\r\n2024/05/17"), "", "PW3390", false).Parse().Additional);
            // A wave text without its REC line.
            Assert.Contains("Parse_Error", Factory.createParser(Write("bad.txt", "\"sample\"\r\n\"xyz\"\r\n"), "", "MR6000").Parse().Additional);
            // An MR6000 binary wave whose header fields are no numbers.
            Assert.Contains("Parse_Error", Factory.createParser(Write("bad.rec", "MR6000      xyz"), "", "MR6000").Parse().Additional);
            // A module file of another model keeps the type Unknown and no model.
            var ini = Factory.createParser(Write("999999999999_001.ini", Lr5000Ini("XX1234", "000123456789", new DateTime(2024, 5, 17))), "", "LR5000").Parse();
            Assert.Equal("Unknown", ini.Type);
            Assert.Empty(ini.Model);
        }
    }
}
