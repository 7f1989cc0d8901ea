using System;
using System.Diagnostics;
using System.IO;

namespace CSharpTests.P016
{
    /// <summary>
    /// Runs stubs/GennectOnePipePeer (the stand-in parent program) as another process under Mono.
    /// </summary>
    internal static class PeerProcess
    {
        public static string ExePath
        {
            get
            {
                var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
                while (dir != null)
                {
                    string exe = Path.Combine(dir.FullName, "stubs", "GennectOnePipePeer", "bin", "Debug", "GennectOnePipePeer.exe");
                    if (File.Exists(exe))
                    {
                        return exe;
                    }
                    dir = dir.Parent;
                }
                throw new FileNotFoundException("Build stubs/GennectOnePipePeer first (dotnet build Suite.sln).");
            }
        }

        public static Process Start(string arguments)
        {
            var info = new ProcessStartInfo("mono", "\"" + ExePath + "\" " + arguments)
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
            };
            return Process.Start(info);
        }

        /// <summary>
        /// Reads the peer's output up to the first line that starts with prefix (null if it does not come in time).
        /// </summary>
        public static string ReadLineStartingWith(Process p, string prefix, int timeoutMs = 20000)
        {
            var task = System.Threading.Tasks.Task.Run(() =>
            {
                string line;
                while ((line = p.StandardOutput.ReadLine()) != null && !line.StartsWith(prefix))
                {
                }
                return line;
            });
            return task.Wait(timeoutMs) ? task.Result : null;
        }

        /// <summary>
        /// Runs the peer to the end and returns its exit code.
        /// </summary>
        public static int Run(string arguments, int timeoutMs = 30000)
        {
            using (var p = Start(arguments))
            {
                if (!p.WaitForExit(timeoutMs))
                {
                    p.Kill();
                    throw new TimeoutException("peer did not exit: " + arguments);
                }
                return p.ExitCode;
            }
        }
    }
}
