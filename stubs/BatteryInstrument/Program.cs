// Stand-in for the battery tester (a device on a USB virtual serial port) that 017's ImportProfile,
// TransferProfile and TransferProfileSelected talk to. It opens a pseudo-terminal pair, prints the
// terminal's path (the "COM port" to give the plug-in) and answers the commands those classes send,
// from the profile table and memory it keeps in a JSON state file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using Newtonsoft.Json;

namespace BatteryInstrument
{
    /// <summary>What the instrument holds: profile records (149 bytes each) and measurements per memory unit.</summary>
    public class State
    {
        public const int ProfileSlots = 200;
        public const int RecordSize = 149;
        public const int UnitSlots = 500;
        public static readonly string[] Units = { "A", "B", "C", "D", "E", "F", "G", "H", "J", "L", "N", "P" };

        public string Idn { get; set; } = "BRILAVEL,BT3554-50,123456789,V1.00";
        /// <summary>Profile number to its record (base64).</summary>
        public Dictionary<int, string> Profiles { get; set; } = new Dictionary<int, string>();
        /// <summary>Unit letter to memory number to measurement line.</summary>
        public Dictionary<string, Dictionary<int, string>> Memory { get; set; } = new Dictionary<string, Dictionary<int, string>>();

        public byte[] Record(int num)
        {
            return Profiles.TryGetValue(num, out string b64) ? Convert.FromBase64String(b64) : null;
        }

        /// <summary>Header fields of a stored record.</summary>
        public static (bool Exist, int Num, int BatStart, int BatEnd, int Unit, int MemStart) Decode(byte[] r)
        {
            return ((r[0] & 0x80) != 0,
                (r[0] << 1) & 0xFE | ((r[1] >> 7) & 0x01),
                ((r[1] << 2) & 0x1FC) | ((r[2] >> 6) & 0x03),
                ((r[2] << 3) & 0x1F8) | ((r[3] >> 5) & 0x07),
                (r[3] >> 1) & 0x0F,
                ((r[3] << 8) & 0x100) | r[4]);
        }

        public Dictionary<int, string> Unit(string unit)
        {
            if (!Memory.TryGetValue(unit, out var slots))
            {
                slots = new Dictionary<int, string>();
                Memory[unit] = slots;
            }
            return slots;
        }

        /// <summary>Memory numbers of a unit that existing profiles cover.</summary>
        public HashSet<int> ProfileSlotsOf(int unit)
        {
            var set = new HashSet<int>();
            foreach (int num in Profiles.Keys)
            {
                var d = Decode(Record(num));
                if (d.Exist && d.Unit == unit && d.MemStart > 0)
                {
                    for (int m = d.MemStart; m <= d.MemStart + d.BatEnd - d.BatStart; m++) set.Add(m);
                }
            }
            return set;
        }
    }

    /// <summary>Answers the instrument's commands on a byte stream (the pseudo-terminal's master side).</summary>
    public class Instrument
    {
        private const byte Ack = 0x06;
        private const byte Err = 0x15;
        private readonly Stream mStream;
        private readonly string mStateFile;
        public State State { get; private set; }

        public Instrument(Stream stream, string stateFile)
        {
            mStream = stream;
            mStateFile = stateFile;
            State = stateFile != null && File.Exists(stateFile)
                ? JsonConvert.DeserializeObject<State>(File.ReadAllText(stateFile)) : new State();
        }

        public void Run()
        {
            string line;
            while ((line = ReadLine()) != null)
            {
                if (line.Length == 0)
                {
                    continue;
                }
                try
                {
                    Handle(line);
                }
                catch (Exception ex) when (ex is FormatException || ex is ArgumentException || ex is IndexOutOfRangeException)
                {
                    WriteLine("ERR");
                }
            }
        }

        private void Handle(string line)
        {
            if (Environment.GetEnvironmentVariable("BATTERY_INSTRUMENT_TRACE") != null)
            {
                Console.Error.WriteLine("> " + line);
            }
            string[] parts = line.Split(new[] { ' ' }, 2);
            string cmd = parts[0].ToUpperInvariant();
            string arg = parts.Length > 1 ? parts[1].Trim() : "";
            switch (cmd)
            {
                case "*IDN?": WriteLine(State.Idn); break;
                case ":MEM:CHECK?": WriteLine(string.Concat(State.Units.Select(u => State.Unit(u).Count > 0 ? "1" : "0"))); break;
                case ":PROFILE:CHECK?": WriteLine(string.Concat(Enumerable.Range(0, State.Units.Length).Select(u => State.ProfileSlotsOf(u).Count > 0 ? "1" : "0"))); break;
                case ":MEM:UNIT:CHECK?": Write(Bits(State.Unit(arg).Keys)); break;
                case ":MEM:UNIT:PROFILE:CHECK?": Write(Bits(State.ProfileSlotsOf(Array.IndexOf(State.Units, arg)))); break;
                case ":MEM:DATA?":
                    {
                        string[] a = arg.Split(',');
                        WriteLine(State.Unit(a[0]).TryGetValue(int.Parse(a[1]), out string data) ? data : "");
                        break;
                    }
                case ":MEM:CLEAR:PROFILE":
                    State.Profiles.Clear();
                    State.Memory.Clear();
                    Save();
                    WriteLine("OK");
                    break;
                case ":MEM:CLEAR:RANGE":
                    {
                        string[] a = arg.Split(',');
                        var slots = State.Unit(a[0]);
                        for (int m = int.Parse(a[1]); m <= int.Parse(a[2]); m++) slots.Remove(m);
                        Save();
                        WriteLine("OK");
                        break;
                    }
                case ":PROFILE:CLEAR":
                    State.Profiles.Remove(int.Parse(arg));
                    Save();
                    WriteLine("OK");
                    break;
                case ":PROFILE:TABLE:CHECK?":
                    {
                        var table = new byte[State.ProfileSlots];
                        for (int n = 1; n <= State.ProfileSlots; n++)
                        {
                            byte[] r = State.Record(n);
                            if (r == null) continue;
                            var d = State.Decode(r);
                            bool used = d.Exist && Enumerable.Range(d.MemStart, Math.Max(0, d.BatEnd - d.BatStart + 1)).Any(m => State.Unit(State.Units[d.Unit]).ContainsKey(m));
                            table[n - 1] = (byte)((d.Exist ? 1 : 0) | (used ? 2 : 0) | (d.Unit << 4));
                        }
                        Write(table);
                        break;
                    }
                case ":PROFILE:DATA:BINSHORT?": Write(RecordOrEmpty(int.Parse(arg)).Take(5).ToArray()); break;
                case ":PROFILE:DATA:BIN?": Write(RecordOrEmpty(int.Parse(arg))); break;
                case ":PROFILE:DATA:START":
                case ":PROFILE:DATA:END":
                    WriteLine("OK");
                    break;
                case ":APP:DUMMY":
                case "QPID":
                    // The closing answer ends with an empty line: the program then empties its buffer
                    // (SerialPort.ReadExisting, which on Mono waits for a byte when the buffer is empty).
                    WriteLine("OK");
                    WriteLine("");
                    break;
                case ":PROFILE:TABLE:TRANS":
                    {
                        int count = int.Parse(arg);
                        WriteLine("OK");
                        for (int i = 0; i < count; i++)
                        {
                            if (!ReceiveRecord(null)) return;
                        }
                        break;
                    }
                case ":PROFILE:DATA:TRANS":
                    WriteLine("OK");
                    ReceiveRecord(int.Parse(arg));
                    break;
                default:
                    WriteLine("ERR");
                    break;
            }
        }

        /// <summary>Takes one 149-byte record and answers ACK, or ERR when its number is not the one announced.</summary>
        private bool ReceiveRecord(int? expected)
        {
            byte[] record = ReadBytes(State.RecordSize);
            if (record == null) return false;
            int num = State.Decode(record).Num;
            if (num < 1 || num > State.ProfileSlots || (expected.HasValue && expected.Value != num))
            {
                Write(new[] { Err });
                return false;
            }
            State.Profiles[num] = Convert.ToBase64String(record);
            Save();
            // The handshake byte is followed by an empty line, which the program's ReadExisting takes.
            Write(new[] { Ack, (byte)'\r', (byte)'\n' });
            return true;
        }

        private byte[] RecordOrEmpty(int num)
        {
            byte[] r = State.Record(num);
            if (r != null) return r;
            r = new byte[State.RecordSize];
            r[0] = (byte)((num >> 1) & 0x7F);
            r[1] = (byte)((num << 7) & 0x80);
            return r;
        }

        /// <summary>One bit per memory number (bit 0 of byte 0 = number 1).</summary>
        private static byte[] Bits(IEnumerable<int> numbers)
        {
            var bytes = new byte[(State.UnitSlots + 7) / 8];
            foreach (int m in numbers.Where(m => m >= 1 && m <= State.UnitSlots))
            {
                bytes[(m - 1) / 8] |= (byte)(1 << ((m - 1) % 8));
            }
            return bytes;
        }

        private void Save()
        {
            if (mStateFile != null)
            {
                File.WriteAllText(mStateFile, JsonConvert.SerializeObject(State, Formatting.Indented));
            }
        }

        private string ReadLine()
        {
            var sb = new StringBuilder();
            while (true)
            {
                int b = mStream.ReadByte();
                if (b < 0) return sb.Length > 0 ? sb.ToString() : null;
                if (b == '\n') return sb.ToString().TrimEnd('\r');
                sb.Append((char)b);
            }
        }

        private byte[] ReadBytes(int size)
        {
            var buf = new byte[size];
            int got = 0;
            while (got < size)
            {
                int n = mStream.Read(buf, got, size - got);
                if (n <= 0) return null;
                got += n;
            }
            return buf;
        }

        private void WriteLine(string text)
        {
            Write(Encoding.ASCII.GetBytes(text + "\r\n"));
        }

        private void Write(byte[] bytes)
        {
            mStream.Write(bytes, 0, bytes.Length);
            mStream.Flush();
        }
    }

    /// <summary>A pseudo-terminal pair: the master as a stream, the slave's path for the serial port.</summary>
    public sealed class Pty
    {
        [DllImport("libc", SetLastError = true)] private static extern int posix_openpt(int flags);
        [DllImport("libc", SetLastError = true)] private static extern int grantpt(int fd);
        [DllImport("libc", SetLastError = true)] private static extern int unlockpt(int fd);
        [DllImport("libc", SetLastError = true)] private static extern IntPtr ptsname(int fd);
        [DllImport("libc", SetLastError = true)] private static extern int open(string path, int flags);
        [DllImport("libc", SetLastError = true)] private static extern IntPtr read(int fd, byte[] buf, IntPtr count);
        [DllImport("libc", SetLastError = true)] private static extern IntPtr write(int fd, byte[] buf, IntPtr count);

        private const int O_RDWR = 2;
        private const int O_NOCTTY = 0x100;

        public int Master { get; }
        public string SlavePath { get; }

        public Pty()
        {
            Master = posix_openpt(O_RDWR | O_NOCTTY);
            if (Master < 0 || grantpt(Master) != 0 || unlockpt(Master) != 0)
            {
                throw new IOException("no pseudo-terminal");
            }
            SlavePath = Marshal.PtrToStringAnsi(ptsname(Master));
            // The instrument keeps the slave open itself, so the master reads on when the program closes its port.
            open(SlavePath, O_RDWR | O_NOCTTY);
        }

        public Stream GetStream()
        {
            return new FdStream(Master);
        }

        private sealed class FdStream : Stream
        {
            private readonly int mFd;
            public FdStream(int fd) { mFd = fd; }
            public override int Read(byte[] buffer, int offset, int count)
            {
                var tmp = new byte[count];
                long n = (long)read(mFd, tmp, (IntPtr)count);
                // A failed read (-1) also gives 0 here, though the Stream contract keeps 0 for the
                // end of the stream, so ReadLine and ReadBytes take an error on the master as the
                // end of input and Run returns.
                if (n <= 0) return 0;
                Array.Copy(tmp, 0, buffer, offset, (int)n);
                return (int)n;
            }
            public override void Write(byte[] buffer, int offset, int count)
            {
                var tmp = new byte[count];
                Array.Copy(buffer, offset, tmp, 0, count);
                int done = 0;
                while (done < count)
                {
                    var rest = tmp.Skip(done).ToArray();
                    long n = (long)write(mFd, rest, (IntPtr)rest.Length);
                    if (n <= 0) throw new IOException("write failed");
                    done += (int)n;
                }
            }
            public override void Flush() { }
            public override bool CanRead => true;
            public override bool CanSeek => false;
            public override bool CanWrite => true;
            public override long Length => throw new NotSupportedException();
            public override long Position { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }
            public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();
            public override void SetLength(long value) => throw new NotSupportedException();
        }
    }

    public static class Program
    {
        /// <summary>
        /// Mono's SerialPort sets the modem lines when it opens a port, which a pseudo-terminal refuses
        /// (ENOTTY). This writes a copy of Mono's config in which that one call (MonoPosixHelper's
        /// set_signal) goes to a harmless libc function, so a program started with
        /// "mono --config FILE" opens the terminal as its serial port.
        /// </summary>
        public static string WriteMonoConfig(string path)
        {
            const string posix = "<dllmap dll=\"MonoPosixHelper\" target=\"$mono_libdir/libMonoPosixHelper.so\" os=\"!windows\" />";
            string lib = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(object).Assembly.Location), "..", "..", "libMonoPosixHelper.so"));
            // A dllmap with entries maps only the entries it lists, so every function of the library is listed.
            string entries = string.Concat(ElfFunctions(lib).Select(f => f == "set_signal"
                ? "<dllentry dll=\"libc.so.6\" name=\"set_signal\" target=\"getpid\"/>"
                : string.Format("<dllentry dll=\"{0}\" name=\"{1}\" target=\"{1}\"/>", lib, f)));
            string config = File.ReadAllText("/etc/mono/config").Replace(posix,
                "<dllmap dll=\"MonoPosixHelper\" target=\"" + lib + "\" os=\"!windows\">" + entries + "</dllmap>");
            File.WriteAllText(path, config);
            return path;
        }

        /// <summary>Names of the functions a 64-bit ELF shared library exports (its .dynsym).</summary>
        private static List<string> ElfFunctions(string file)
        {
            byte[] elf = File.ReadAllBytes(file);
            long shoff = BitConverter.ToInt64(elf, 0x28);
            int shentsize = BitConverter.ToUInt16(elf, 0x3A), shnum = BitConverter.ToUInt16(elf, 0x3C);
            var names = new List<string>();
            for (int i = 0; i < shnum; i++)
            {
                long sh = shoff + i * shentsize;
                if (BitConverter.ToUInt32(elf, (int)sh + 4) != 11)
                {
                    continue; // not SHT_DYNSYM
                }
                long symOff = BitConverter.ToInt64(elf, (int)sh + 0x18), symSize = BitConverter.ToInt64(elf, (int)sh + 0x20);
                long strSh = shoff + BitConverter.ToUInt32(elf, (int)sh + 0x28) * shentsize;
                long strOff = BitConverter.ToInt64(elf, (int)strSh + 0x18);
                for (long sym = symOff; sym < symOff + symSize; sym += 24)
                {
                    int nameOff = BitConverter.ToInt32(elf, (int)sym);
                    bool func = (elf[sym + 4] & 0xF) == 2 && BitConverter.ToUInt16(elf, (int)sym + 6) != 0;
                    if (!func)
                    {
                        continue;
                    }
                    int start = (int)(strOff + nameOff), end = start;
                    while (elf[end] != 0) end++;
                    names.Add(Encoding.ASCII.GetString(elf, start, end - start));
                }
            }
            return names;
        }

        /// <summary>
        /// BatteryInstrument [STATE.json]: prints the terminal's path and the Mono config to run the
        /// program that opens it with, then serves until killed.
        /// </summary>
        public static int Main(string[] args)
        {
            var pty = new Pty();
            var instrument = new Instrument(pty.GetStream(), args.Length > 0 ? args[0] : null);
            Console.WriteLine(pty.SlavePath);
            Console.WriteLine(WriteMonoConfig(Path.Combine(Path.GetTempPath(), "battery-instrument-mono-" + System.Diagnostics.Process.GetCurrentProcess().Id + ".config")));
            Console.Out.Flush();
            instrument.Run();
            return 0;
        }
    }
}
