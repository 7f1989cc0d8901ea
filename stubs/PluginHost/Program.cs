// Stand-in for the plug-in host program (not in the tree): a short example host that composes the
// plug-in DLLs of one or more folders with MEF, lists each export's metadata and calls the plug-ins'
// Run* methods with the arguments given on its command line.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.IO;
using System.Linq;
using System.Reflection;
using BRILAVEL.GENNECT.One.Common.Model;
using Newtonsoft.Json;
using PluginContract;

namespace PluginHost
{
    public class Host
    {
        [ImportMany(AllowRecomposition = true)]
        public IEnumerable<Lazy<IPDefine, IDictionary<string, object>>> Defines { get; set; }

        [ImportMany(AllowRecomposition = true)]
        public IEnumerable<Lazy<IPImport, IDictionary<string, object>>> Imports { get; set; }

        [ImportMany(AllowRecomposition = true)]
        public IEnumerable<Lazy<IPExport, IDictionary<string, object>>> Exports { get; set; }

        [ImportMany(AllowRecomposition = true)]
        public IEnumerable<Lazy<IPViewer, IDictionary<string, object>>> Viewers { get; set; }

        public List<string> PluginDirs { get; } = new List<string>();

        /// <summary>Composes every DLL of the folders; a DLL that does not load is reported and left out.</summary>
        public void Compose(IEnumerable<string> dirs, TextWriter log)
        {
            var catalog = new AggregateCatalog();
            foreach (string dir in dirs)
            {
                string full = Path.GetFullPath(dir);
                PluginDirs.Add(full);
                foreach (string dll in Directory.GetFiles(full, "*.dll"))
                {
                    try
                    {
                        var assemblyCatalog = new AssemblyCatalog(Assembly.LoadFrom(dll));
                        // Reading the parts makes MEF load the types now, so a broken DLL fails here.
                        if (assemblyCatalog.Parts.Any())
                        {
                            catalog.Catalogs.Add(assemblyCatalog);
                        }
                    }
                    catch (Exception ex)
                    {
                        log.WriteLine("skipped {0}: {1}", Path.GetFileName(dll), ex.GetBaseException().Message);
                    }
                }
            }
            new CompositionContainer(catalog).ComposeParts(this);
        }

        public void List(TextWriter output)
        {
            foreach (var d in Defines)
            {
                output.WriteLine("define {0}", Describe(d.Metadata));
                IPDefine define = d.Value;
                output.WriteLine("  Assembly={0} Name={1} DataType={2} PluginIcon={3} Devices=[{4}] DeviceIcons={5}",
                    define.Assembly,
                    define.GetResourceString(define.ResourceID_Name),
                    define.GetResourceString(define.ResourceID_DataType),
                    string.IsNullOrEmpty(define.ResourceID_PluginIcon) ? "" : Describe(define.GetResourceObject(define.ResourceID_PluginIcon)),
                    string.Join(",", define.SupportDeviceName),
                    define.MapDeviceNameIcon.Count);
            }
            foreach (var i in Imports) output.WriteLine("import {0}", Describe(i.Metadata));
            foreach (var e in Exports) output.WriteLine("export {0}", Describe(e.Metadata));
            foreach (var v in Viewers) output.WriteLine("viewer {0}", Describe(v.Metadata));
        }

        public int Import(string name, string file, string dataStore, PCommonOpt opt, out List<CommonHeader> headers, out List<PMessagePlugin> messages)
        {
            return Find(Imports, name).RunImport(file, dataStore, opt, out headers, out messages);
        }

        public int ImportFolder(string name, string folder, string dataStore, PCommonOpt opt, out List<CommonHeader> headers, out List<PMessagePlugin> messages)
        {
            return Find(Imports, name).RunImportFolder(folder, dataStore, opt, out headers, out messages);
        }

        public int Export(string name, CommonHeader header, string targetFile, PCommonOpt opt, out PMessagePlugin message)
        {
            return Find(Exports, name).RunExport(header, targetFile, opt, out message);
        }

        public int ExportFolder(string name, List<CommonHeader> headers, string targetFolder, PCommonOpt opt, out List<PMessagePlugin> messages)
        {
            return Find(Exports, name).RunExport(headers, targetFolder, opt, out messages);
        }

        /// <summary>
        /// Opens the records of the header file with the named viewer. The executable is the one given,
        /// else the metadata's "Executable" looked up in the plug-in folders.
        /// </summary>
        public void Viewer(string name, string headerFile, string dataStore, string exePath, PCommonOpt opt)
        {
            var viewer = Viewers.First(v => Equals(v.Metadata["Name"], name));
            if (string.IsNullOrEmpty(exePath) && viewer.Metadata.TryGetValue("Executable", out object exe) && !string.IsNullOrEmpty(exe as string))
            {
                exePath = PluginDirs.Select(d => Path.Combine(d, (string)exe)).FirstOrDefault(File.Exists) ?? (string)exe;
            }
            viewer.Value.RunViewer(headerFile, dataStore, exePath ?? "", opt);
        }

        private static T Find<T>(IEnumerable<Lazy<T, IDictionary<string, object>>> parts, string name)
        {
            var part = parts.FirstOrDefault(p => Equals(p.Metadata["Name"], name));
            if (part == null)
            {
                throw new ArgumentException("no plug-in named " + name);
            }
            return part.Value;
        }

        private static string Describe(IDictionary<string, object> metadata)
        {
            return string.Join(" ", metadata.OrderBy(m => m.Key).Select(m => m.Key + "=" + Describe(m.Value)));
        }

        private static string Describe(object value)
        {
            if (value is Array array)
            {
                return "[" + string.Join(",", array.Cast<object>().Select(Describe)) + "]";
            }
            if (value is System.Drawing.Icon icon)
            {
                return string.Format("Icon({0}x{1})", icon.Width, icon.Height);
            }
            if (value is System.Drawing.Image image)
            {
                return string.Format("Image({0}x{1})", image.Width, image.Height);
            }
            return value == null ? "null" : value.ToString();
        }
    }

    public static class Program
    {
        private const string Usage =
@"PluginHost [--plugins DIR]... [--lang LANG] COMMAND ARGS
  list                                         plug-ins found and their metadata
  import NAME FILE DATASTORE [OUT.json]        RunImport of one file; headers to OUT.json
  importfolder NAME FOLDER DATASTORE [OUT.json] RunImportFolder
  export NAME HEADERS.json TARGET.csv          RunExport of the first header of the list
  exportfolder NAME HEADERS.json TARGETDIR     RunExport of every header into the folder
  viewer NAME HEADERS.json DATASTORE [EXE]     RunViewer (EXE defaults to the metadata's Executable)
DIR defaults to the host's own folder. HEADERS.json is a JSON list of CommonHeader.";

        [STAThread]
        public static int Main(string[] args)
        {
            var dirs = new List<string>();
            var opt = new PCommonOpt();
            var rest = new List<string>();
            for (int i = 0; i < args.Length; i++)
            {
                if (args[i] == "--plugins" && i + 1 < args.Length) dirs.Add(args[++i]);
                else if (args[i] == "--lang" && i + 1 < args.Length) opt.Lang = args[++i];
                else rest.Add(args[i]);
            }
            if (rest.Count == 0)
            {
                Console.WriteLine(Usage);
                return 2;
            }
            if (dirs.Count == 0)
            {
                dirs.Add(AppDomain.CurrentDomain.BaseDirectory);
            }

            // As the host does, the plug-ins get a progress worker and the counts of the run.
            var worker = new BackgroundWorker { WorkerReportsProgress = true, WorkerSupportsCancellation = true };
            worker.ProgressChanged += (s, e) => Console.Error.WriteLine("progress {0}% {1}", e.ProgressPercentage, e.UserState);
            opt.Dict["backgroundWorker"] = worker;
            opt.Dict["completed"] = 0;
            opt.Dict["total"] = 1;

            var host = new Host();
            host.Compose(dirs, Console.Error);
            string command = rest[0];
            string Arg(int n) => rest.Count > n ? rest[n] : null;

            switch (command)
            {
                case "list":
                    host.List(Console.Out);
                    return 0;
                case "import":
                case "importfolder":
                    {
                        int ret = command == "import"
                            ? host.Import(Arg(1), Arg(2), Arg(3), opt, out List<CommonHeader> headers, out List<PMessagePlugin> messages)
                            : host.ImportFolder(Arg(1), Arg(2), Arg(3), opt, out headers, out messages);
                        Console.WriteLine("result {0}", ret);
                        Print(messages);
                        string json = JsonConvert.SerializeObject(headers, Formatting.Indented);
                        if (Arg(4) != null) File.WriteAllText(Arg(4), json);
                        else Console.WriteLine(json);
                        return 0;
                    }
                case "export":
                    {
                        int ret = host.Export(Arg(1), ReadHeaders(Arg(2))[0], Arg(3), opt, out PMessagePlugin message);
                        Console.WriteLine("result {0}", ret);
                        Print(new List<PMessagePlugin> { message });
                        return 0;
                    }
                case "exportfolder":
                    {
                        int ret = host.ExportFolder(Arg(1), ReadHeaders(Arg(2)), Arg(3), opt, out List<PMessagePlugin> messages);
                        Console.WriteLine("result {0}", ret);
                        Print(messages);
                        return 0;
                    }
                case "viewer":
                    host.Viewer(Arg(1), Arg(2), Arg(3), Arg(4), opt);
                    return 0;
                default:
                    Console.WriteLine(Usage);
                    return 2;
            }
        }

        private static List<CommonHeader> ReadHeaders(string file)
        {
            return JsonConvert.DeserializeObject<List<CommonHeader>>(File.ReadAllText(file));
        }

        private static void Print(IEnumerable<PMessagePlugin> messages)
        {
            if (messages == null) return;
            foreach (var m in messages.Where(m => m != null && !string.IsNullOrEmpty(m.Message)))
            {
                Console.WriteLine("message {0}", m);
            }
        }
    }
}
