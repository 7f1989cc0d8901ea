/*
 * Launches the stub instrument executable as a child process, through mono when the tests run on
 * Mono, and reads its standard output. The first line must announce the listening port. A
 * background thread then adds every later line to mReplies, and RepliesTo filters that list under
 * the same lock. Dispose kills the process if it is still running, then releases it.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Xunit;

namespace CSharpTests.P015
{
    /// <summary>
    /// Starts stubs/LoopbackInstrument on a free port of 127.0.0.1 and records the replies it
    /// prints ("REPLY query => reply").
    /// </summary>
    internal sealed class LoopbackInstrumentProcess : IDisposable
    {
        private readonly Process mProcess;
        private readonly List<string> mReplies = new List<string>();

        public int Port { get; private set; }

        public LoopbackInstrumentProcess(string model, string serial, string channels, bool mute = false, bool garble = false)
        {
            // The executable path starts from the root found by FindRoot, and the assert message
            // names the path when the file is missing.
            string exe = Path.Combine(FindRoot(), "stubs", "LoopbackInstrument", "bin", "Debug", "LoopbackInstrument.exe");
            Assert.True(File.Exists(exe), "build stubs/LoopbackInstrument first: " + exe);
            // Port 0 asks the stub to choose a free port, which it then reports on its first
            // output line.
            string args = string.Format("--model {0} --serial {1} --port 0 --channels {2}{3}{4}", model, serial, channels, mute ? " --mute" : "", garble ? " --garble" : "");
            bool onMono = Type.GetType("Mono.Runtime") != null;
            // On Mono the runner is started with the quoted executable path first, followed by the
            // same arguments.
            var info = new ProcessStartInfo(onMono ? "mono" : exe, onMono ? "\"" + exe + "\" " + args : args)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                CreateNoWindow = true,
            };
            mProcess = Process.Start(info);
            string first = mProcess.StandardOutput.ReadLine();
            // If the stream ends or the first line is something else, the process is disposed
            // before the assert fails, so no child process is left running.
            if (first == null || !first.StartsWith("LISTENING "))
            {
                Dispose();
                Assert.StartsWith("LISTENING ", first ?? string.Empty);
            }
            // A first line of "LISTENING 50123" gives port 50123.
            Port = int.Parse(first.Substring("LISTENING ".Length));
            // Reading on a background thread keeps the stub from blocking on a full output pipe.
            // As a background thread, it also does not keep the test process alive.
            var reader = new System.Threading.Thread(() =>
            {
                string line;
                while ((line = mProcess.StandardOutput.ReadLine()) != null)
                {
                    lock (mReplies) { mReplies.Add(line); }
                }
            });
            reader.IsBackground = true;
            reader.Start();
        }

        /// <summary>
        /// The reply texts the instrument sent for queries starting with the given header.
        /// </summary>
        public List<string> RepliesTo(string header)
        {
            lock (mReplies)
            {
                // A line of the form "REPLY q => r" yields r, the text after " => ".
                return mReplies.Where(l => l.StartsWith("REPLY " + header))
                    .Select(l => l.Substring(l.IndexOf(" => ", StringComparison.Ordinal) + 4)).ToList();
            }
        }

        private static string FindRoot()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            // Walks up from the test binaries' folder until it finds a folder holding Suite.sln,
            // and falls back to a fixed path if none does.
            while (dir != null && !File.Exists(Path.Combine(dir.FullName, "Suite.sln")))
            {
                dir = dir.Parent;
            }
            return dir != null ? dir.FullName : "/work/main";
        }

        public void Dispose()
        {
            try
            {
                // HasExited and Kill throw InvalidOperationException when there is no live process
                // to act on. That exception is ignored, so Dispose still releases the Process
                // object.
                if (!mProcess.HasExited)
                {
                    mProcess.Kill();
                }
            }
            catch (InvalidOperationException)
            {
            }
            mProcess.Dispose();
        }
    }
}
