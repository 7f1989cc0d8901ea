using System;
using System.Diagnostics;
using System.IO;
using System.Linq;

namespace CSharpTests.PContract
{
    /// <summary>Runs the example plug-in host (stubs/PluginHost) on the built plug-ins' folders.</summary>
    public static class PluginHostRunner
    {
        private static readonly string[] PluginDirs =
        {
            "003_PTimeSeries", "004_PLoggingV2", "005_PLR5000Series", "014_PPowerAnalyzer", "017_PBattery",
        };

        public static string Root()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (dir != null && !File.Exists(Path.Combine(dir.FullName, "Suite.sln")))
            {
                dir = dir.Parent;
            }
            return dir.FullName;
        }

        /// <summary>Output of "PluginHost --plugins DIR... ARGS".</summary>
        public static string Run(params string[] args)
        {
            return Run(true, args);
        }

        /// <summary>
        /// Runs the host; without reading its output when programs it starts live on (they would
        /// hold the output open).
        /// </summary>
        public static string Run(bool readOutput, params string[] args)
        {
            return Run(null, readOutput, args);
        }

        /// <summary>Runs the host with some environment variables of its own (data and settings folders).</summary>
        public static string Run(System.Collections.Generic.IDictionary<string, string> env, bool readOutput, params string[] args)
        {
            string root = Root();
            string plugins = string.Concat(PluginDirs.Select(d => " --plugins \"" + Path.Combine(root, d, "src", "bin", "Debug") + "\""));
            var info = new ProcessStartInfo("mono", "\"" + Path.Combine(root, "stubs", "PluginHost", "bin", "Debug", "PluginHost.exe") + "\"" + plugins
                + string.Concat(args.Select(a => " \"" + a + "\"")))
            {
                UseShellExecute = false,
                RedirectStandardOutput = readOutput,
            };
            foreach (var e in env ?? new System.Collections.Generic.Dictionary<string, string>())
            {
                info.EnvironmentVariables[e.Key] = e.Value;
            }
            using (var host = Process.Start(info))
            {
                string output = readOutput ? host.StandardOutput.ReadToEnd() : "";
                host.WaitForExit(60000);
                return output;
            }
        }
    }
}
