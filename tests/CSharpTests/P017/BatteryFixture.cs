using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace CSharpTests.P017
{
    /// <summary>
    /// A data folder of its own (LocalApplicationData points into a temp dir) and, on demand, the
    /// battery tester stand-in (stubs/BatteryInstrument) on a pseudo-terminal with a state file.
    /// </summary>
    public sealed class BatteryFixture : IDisposable
    {
        public string Root { get; } = Path.Combine(Path.GetTempPath(), "p017_" + Guid.NewGuid().ToString("N"));
        private Process mInstrument;
        private readonly string mOldDataHome = Environment.GetEnvironmentVariable("XDG_DATA_HOME");

        public BatteryFixture()
        {
            Directory.CreateDirectory(Root);
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Root);
        }

        public string StateFile => Path.Combine(Root, "instrument.json");

        /// <summary>The Mono config the stand-in wrote for programs that open its terminal.</summary>
        public string MonoConfig { get; private set; }

        /// <summary>Starts the stand-in on the given state and returns its terminal's path.</summary>
        public string StartInstrument(JObject state)
        {
            File.WriteAllText(StateFile, state.ToString());
            var info = new ProcessStartInfo("mono", "\"" + InstrumentExe() + "\" \"" + StateFile + "\"")
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
            };
            mInstrument = Process.Start(info);
            string port = mInstrument.StandardOutput.ReadLine();
            MonoConfig = mInstrument.StandardOutput.ReadLine();
            return port;
        }

        /// <summary>
        /// Runs C# statements in a Mono started with the stand-in's config (so its SerialPort opens the
        /// terminal), with this test's assemblies and data folder; returns what they print.
        /// </summary>
        public string RunWithInstrument(string statements)
        {
            string bin = AppDomain.CurrentDomain.BaseDirectory;
            string script = Path.Combine(Root, "job.cs");
            File.WriteAllText(script, statements);
            string refs = string.Join(" ", new[] { "PBattery", "PluginContract", "GENNECTXHelper", "BRILAVEL.GENNECT.One.Common", "BRILAVEL.GENNECT.Communication", Path.GetFileNameWithoutExtension(GetType().Assembly.Location) }
                .Select(a => "-r:\"" + Path.Combine(bin, a + ".dll") + "\""));
            var info = new ProcessStartInfo("mono", string.Format("--config \"{0}\" \"{1}\" {2} \"{3}\"", MonoConfig,
                Path.Combine(Path.GetDirectoryName(typeof(object).Assembly.Location), "csharp.exe"), refs, script))
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
            };
            info.EnvironmentVariables["MONO_PATH"] = bin;
            info.EnvironmentVariables["XDG_DATA_HOME"] = Root;
            using (var job = Process.Start(info))
            {
                string output = job.StandardOutput.ReadToEnd() + job.StandardError.ReadToEnd();
                job.WaitForExit(60000);
                return output;
            }
        }

        public JObject ReadState()
        {
            return JObject.Parse(File.ReadAllText(StateFile));
        }

        /// <summary>A profile record as the instrument stores it (5 header bytes, position and device info).</summary>
        public static string Record(int num, int batStart, int batEnd, int unit, int memStart, string pos, string dev)
        {
            var r = new byte[149];
            r[0] = (byte)(0x80 | ((num >> 1) & 0x7F));
            r[1] = (byte)(((num & 1) << 7) | ((batStart >> 2) & 0x7F));
            r[2] = (byte)(((batStart << 6) & 0xC0) | ((batEnd >> 3) & 0x3F));
            r[3] = (byte)(((batEnd << 5) & 0xE0) | ((unit << 1) & 0x1E) | ((memStart >> 8) & 1));
            r[4] = (byte)(memStart & 0xFF);
            System.Text.Encoding.UTF8.GetBytes(pos).CopyTo(r, 5);
            System.Text.Encoding.UTF8.GetBytes(dev).CopyTo(r, 77);
            return Convert.ToBase64String(r);
        }

        private static string InstrumentExe()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (dir != null && !File.Exists(Path.Combine(dir.FullName, "Suite.sln")))
            {
                dir = dir.Parent;
            }
            return Path.Combine(dir.FullName, "stubs", "BatteryInstrument", "bin", "Debug", "BatteryInstrument.exe");
        }

        public void Dispose()
        {
            if (mInstrument != null && !mInstrument.HasExited)
            {
                mInstrument.Kill();
                mInstrument.WaitForExit(2000);
            }
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", mOldDataHome);
            try { Directory.Delete(Root, true); } catch (IOException) { }
        }
    }
}
