/*
 * Opens the files behind a set of imported headers with outside programs. RunViewer reads the
 * headers from the given header file and lists every TXT, CSV, MAT, DBC, SET and JSON file in each
 * header's data-store folder, recording for each file the folder and header it was first found
 * under. TXT, MAT, DBC and JSON files go one by one to xdg-open. Up to four CSV files go to a
 * helper program beside the plugin assembly, with command-line settings. SET files from two model
 * lines are copied read-only to a temporary folder and opened there. Any exception ends the run
 * and shows its message.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.IO;
using System.Linq;
using PluginContract;
using PPowerAnalyzer.Properties;
using Common = BRILAVEL.GENNECT.One.Common;

namespace PPowerAnalyzer
{
    /// <summary>
    /// Entries declared with IsMultiple reach the host as arrays, even with one value each.
    /// </summary>
    [InheritedExport(typeof(IPViewer))]
    [ExportMetadata("Type", "viewer")]
    [ExportMetadata("Name", "PowerAnalyzer")]
    [ExportMetadata("ExecutableType", EExecutableType.Script)]
    [ExportMetadata("Executable", "")]
    [ExportMetadata("InstallName", "")]
    [ExportMetadata("MinExecutableVersion", "1.0.0.0", IsMultiple = true)]
    [ExportMetadata("MinExecutableVersionGENNECT", "1.0.0.0", IsMultiple = true)]
    [ExportMetadata("ExecutableID", "")]
    [ExportMetadata("Support", "PowerAnalyzer", IsMultiple = true)]

    public class PViewerPowerAnalyzer : IPViewer
    {
        private bool mValid = true;
        public bool Valid
        {
            get { return mValid; }
            set { mValid = value; }
        }

        public void RunViewer(string _file_common_header, string _data_store, string _exe_path, PCommonOpt _common_opt)
        {
            try
            {

                List<Common.Model.CommonHeader> _aLLDataList = new List<Common.Model.CommonHeader>();
                // The headers read here decide which folders are scanned; an empty list means
                // nothing is opened and no message is shown.
                Common.Utilities.CommonHeaderUtility.GetHeader(_file_common_header, out _aLLDataList);

                // Each extension has a path map from file to folder and a header map from file to
                // header; only the CSV path map supplies values later, the other path maps only
                // gate launching by their count, and only the SET header map is read.
                var _dictObjDataTXT = new Dictionary<string, string>();
                var _dictObjDataCSV = new Dictionary<string, string>();
                Dictionary<string, string> _dictObjDataMAT = new Dictionary<string, string>();
                var _dictObjDataDBC = new Dictionary<string, string>();
                var _dictObjDataSET = new Dictionary<string, string>();
                var _dictObjDataJSON = new Dictionary<string, string>();
                
                var _dictObjDataTXTHeader = new Dictionary<string, Common.Model.CommonHeader>();
                var _dictObjDataCSVHeader = new Dictionary<string, Common.Model.CommonHeader>();
                Dictionary<string, Common.Model.CommonHeader> _dictObjDataMATHeader = new Dictionary<string, Common.Model.CommonHeader>();
                var _dictObjDataDBCHeader = new Dictionary<string, Common.Model.CommonHeader>();
                var _dictObjDataSETHeader = new Dictionary<string, Common.Model.CommonHeader>();
                var _dictObjDataJSONHeader = new Dictionary<string, Common.Model.CommonHeader>();

                // The open lists gather every path found across all headers, and they are what
                // gets launched, except for CSV, which walks its path map instead.
                List<string> _txtOpenList = new List<string>();
                List<string> _csvOpenList = new List<string>();
                List<string> _matOpenList = new List<string>();
                List<string> _dbcOpenList = new List<string>();
                List<string> _setOpenList = new List<string>();
                List<string> _jsonOpenList = new List<string>();

                foreach (var item in _aLLDataList)
                {
                    // Each header's Folder is taken relative to the data store.
                    string _obj_file_store = System.IO.Path.Combine(_data_store, item.Folder);
                    _txtOpenList.AddRange(Common.Utilities.CommonUtility.GetFiles(_obj_file_store, new List<string>() { ".TXT" }));
                    _csvOpenList.AddRange(Common.Utilities.CommonUtility.GetFiles(_obj_file_store, new List<string>() { ".CSV" }));
                    _matOpenList.AddRange(Common.Utilities.CommonUtility.GetFiles(_obj_file_store, new List<string>() { ".MAT" }));
                    _dbcOpenList.AddRange(Common.Utilities.CommonUtility.GetFiles(_obj_file_store, new List<string>() { ".DBC" }));
                    _setOpenList.AddRange(Common.Utilities.CommonUtility.GetFiles(_obj_file_store, new List<string>() { ".SET" }));
                    _jsonOpenList.AddRange(Common.Utilities.CommonUtility.GetFiles(_obj_file_store, new List<string>() { ".JSON" }));

                    // Only files not yet mapped are added, so each file keeps the folder and
                    // header it was first found under.
                    foreach (var elem in _txtOpenList.Where(f => !_dictObjDataTXT.ContainsKey(f)).ToDictionary(f => f, f => Path.Combine(_data_store, item.Folder)))
                    {
                        _dictObjDataTXT[elem.Key] = elem.Value;
                        // The path map and header map of an extension are written together, so
                        // they always hold the same keys.
                        _dictObjDataTXTHeader[elem.Key] = item;
                    }

                    foreach (var elem in _csvOpenList.Where(f => !_dictObjDataCSV.ContainsKey(f)).ToDictionary(f => f, f => Path.Combine(_data_store, item.Folder)))
                    {
                        _dictObjDataCSV[elem.Key] = elem.Value;
                        _dictObjDataCSVHeader[elem.Key] = item;
                    }

                    foreach (var elem in _matOpenList.Where(f => !_dictObjDataMAT.ContainsKey(f)).ToDictionary(f => f, f => Path.Combine(_data_store, item.Folder)))
                    {
                        _dictObjDataMAT[elem.Key] = elem.Value;
                        _dictObjDataMATHeader[elem.Key] = item;
                    }

                    foreach (var elem in _dbcOpenList.Where(f => !_dictObjDataDBC.ContainsKey(f)).ToDictionary(f => f, f => Path.Combine(_data_store, item.Folder)))
                    {
                        _dictObjDataDBC[elem.Key] = elem.Value;
                        _dictObjDataDBCHeader[elem.Key] = item;
                    }

                    foreach (var elem in _setOpenList.Where(f => !_dictObjDataSET.ContainsKey(f)).ToDictionary(f => f, f => Path.Combine(_data_store, item.Folder)))
                    {
                        _dictObjDataSET[elem.Key] = elem.Value;
                        _dictObjDataSETHeader[elem.Key] = item;
                    }

                    foreach (var elem in _jsonOpenList.Where(f => !_dictObjDataJSON.ContainsKey(f)).ToDictionary(f => f, f => Path.Combine(_data_store, item.Folder)))
                    {
                        _dictObjDataJSON[elem.Key] = elem.Value;
                        _dictObjDataJSONHeader[elem.Key] = item;
                    }

                }

                if (_dictObjDataTXT.Count>0)
                {
                    foreach (var item in _txtOpenList)
                    {
                        // Each file gets its own xdg-open process, and the loop does not wait for
                        // any of them to finish.
                        System.Diagnostics.Process.Start("xdg-open", "\"" + item + "\"");
                    }
                }
                if (_dictObjDataCSV.Count > 0)
                {
                    // The UI language is looked up once and then passed with every CSV file that
                    // is launched.
                    var _language = Common.Utilities.CommonUtility.GetIsoLanguageName(System.Globalization.CultureInfo.CurrentUICulture);
                    // The path is built from this assembly's own folder; if the assembly file or
                    // its folder can't be found the path is empty, and Process.Start then throws,
                    // which the catch reports.
                    string _path = PowerAnalyzerUtility.GetPwAssistantExePath("PW Assistant.exe");
                    // More than four distinct CSV files opens none of them and only shows a
                    // two-line notice built from resource strings; for example, five files show
                    // the notice, while four start four processes.
                    if (_dictObjDataCSV.Count > 4)
                    {
                        System.Windows.Forms.MessageBox.Show(Resources.Txt_Plugin_PWA_OpenMax + "\n"
                            + Resources.Txt_Plugin_PWA_Reselect);
                    }
                    else
                        foreach (var item in _dictObjDataCSV)
                        {
                            List<string> str = new List<string>();
                            // Each argument is a Name::value pair, and MakeCommandLineArguments
                            // joins them into one command line; the data directory sent is the
                            // folder the CSV was first found under.
                            str.Add($"FilePath::{item.Key}");

                            str.Add($"UiLanguage::{_language}");
                            str.Add($"GennectDataDir::{Path.Combine(item.Value)}");

                            System.Diagnostics.Process.Start(_path, Common.Utilities.CommonUtility.MakeCommandLineArguments(str));
                        }
                }
                if (_dictObjDataMAT.Count > 0)
                {
                    foreach (var item in _matOpenList)
                    {
                        System.Diagnostics.Process.Start("xdg-open", "\"" + item + "\"");
                    }
                }
                // DBC files use the same per-file xdg-open launch as text files.
                if (_dictObjDataDBC.Count > 0)
                {
                    foreach (var item in _dbcOpenList)
                    {
                        System.Diagnostics.Process.Start("xdg-open", "\"" + item + "\"");
                    }
                }
                
                if (_dictObjDataSET.Count > 0)
                {
                    // Clearing happens before any copy is made, and it does nothing when the
                    // temporary folder does not exist.
                    PowerAnalyzerUtility.ClearTemporaryDir("PPowerAnalyzerTemporaryOpen");
                    foreach (var item in _setOpenList)
                    {
                        // The model is judged per file from the header the file was first found
                        // under, not from the file's contents.
                        if (_dictObjDataSETHeader.ContainsKey(item))
                        {
                            // Only SET files from PW8001 or PW4001 models open, as read-only
                            // copies in the image viewer; other SET files are skipped.
                            if (Common.Utilities.CommonHeaderUtility.IsModelStartsWith(_dictObjDataSETHeader[item], "PW8001")
                                || Common.Utilities.CommonHeaderUtility.IsModelStartsWith(_dictObjDataSETHeader[item], "PW4001"))
                            {
                                // The copy is made read-only and then opened; failures inside the
                                // helper are swallowed, so a file that can't be copied is simply
                                // not shown.
                                PowerAnalyzerUtility.CreateTemporaryFileAndOpenWithPaint(item, "PPowerAnalyzerTemporaryOpen", true);
                            }
                        }
                    }
                }

                if (_dictObjDataJSON.Count > 0)
                {
                    foreach (var item in _jsonOpenList)
                    {
                        // JSON files are launched last, so a failure in any earlier group keeps
                        // them from opening.
                        System.Diagnostics.Process.Start("xdg-open", "\"" + item + "\"");
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception stops the remaining launches, while files already launched stay
                // open; for example, a failure in the CSV step means no MAT, DBC, SET or JSON file
                // is opened.
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }
        }
    }
}
