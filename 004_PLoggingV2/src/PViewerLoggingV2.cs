/*
 * Opens logging data in an external viewer program. The common headers are read from a file, and
 * each header is written to its own temporary store under a fresh GUID name. One viewer process is
 * then started per header, with quoted arguments giving that store name, the data root, the host
 * process id and the UI language. Any exception is shown in a message box instead of being passed
 * back to the host.
 */
using PluginContract;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Diagnostics;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;


namespace PLoggingV2
{
    /// <summary>
    /// プラグイン参照メタデータビュー
    /// </summary>
    [InheritedExport(typeof(PluginContract.IPViewer))]
    [ExportMetadata("Type", "viewer")]
    [ExportMetadata("Name", "logging_v2")]
    [ExportMetadata("ExecutableType", PluginContract.EExecutableType.EXE)]
    [ExportMetadata("Executable", @"BRILAVEL.GENNECT.One.TimeSeries.exe")]
    [ExportMetadata("InstallName", @"")]
    [ExportMetadata("MinExecutableVersion", @"1.0.1.0", IsMultiple = true)]
    [ExportMetadata("MinExecutableVersionGENNECT", @"1.0.1.0", IsMultiple = true)]
    [ExportMetadata("ExecutableID", @"644B9358-36C2-4737-979A-08026AC47F9A")]
    [ExportMetadata("Support", @"logging_v2", IsMultiple = true)]
    public class PViewerLoggingV2 : PluginContract.IPViewer
    {
        /// <summary>
        /// Starts the executable given in _exe_path, not the one named in the export metadata.
        /// Nothing waits for the started processes or checks them.
        /// </summary>
        public void RunViewer(string _file_common_header, string _data_store, string _exe_path, PCommonOpt _common_opt)
        {
            try
            {
                #region Pre arrange
                /* Arguments */
                string gennectRootDir = _data_store;
                string exePath = _exe_path;

                /* Get Common Header */
                List<CommonHeader> commonHeaders = new List<CommonHeader>();
                // GetHeader supplies the list through its out parameter, so the empty list created
                // just above is replaced.
                CommonHeaderUtility.GetHeader(_file_common_header, out commonHeaders);

                /* Make Argument */
                string mode = string.Format("Mode::{0}", "Viewer");
                string rootDir = string.Format("GennectRootDir::{0}", gennectRootDir);
                // The argument labelled as a GUID actually carries the current process id.
                string pid = string.Format("GennectGuid::{0}", Process.GetCurrentProcess().Id);
                string language = string.Format("UiLanguage::{0}", _common_opt.Lang);

                /* Get MMF Name */
                List<string> mmfNames = GetMmfCommonHeaders("Viewer", commonHeaders);
                #endregion

                foreach (string mmfName in mmfNames)
                {
                    string header = string.Format("GennectHeaderMmf::{0}", mmfName);

                    /* Make Argument */
                    string arg = string.Format(@"""{0}"" ""{1}"" ""{2}"" ""{3}"" ""{4}""", mode, header, rootDir, pid, language);

                    /* Run Process */
                    Process.Start(exePath, arg);
                }
            }
            catch (Exception e)
            {

                System.Windows.Forms.MessageBox.Show(e.Message);
            }
        }

        /// <summary>
        /// 有効・無効
        /// </summary>
        private bool mValid = true;
        /// <summary>
        /// 有効・無効
        /// </summary>
        public bool Valid
        {
            get { return mValid; }
            set { mValid = value; }
        }

        /// <summary>
        /// Writes headers to temporary storage and returns the names used, matching the mode
        /// without regard to case. "IMPORT" stores the whole list under one name. "VIEWER" and
        /// "LOGGING" store one single-item list per header. Any other mode throws
        /// InvalidOperationException.
        /// </summary>
        private List<string> GetMmfCommonHeaders(string mode, List<CommonHeader> headers)
        {
            List<string> mmfNames = new List<string>();

            switch (mode.ToUpperInvariant())
            {
                case "IMPORT":
                    {
                        /* 先に保存しておかないとマルチスレッドで保存先にコレクション形式でアクセスした時に確実に例外発生 */
                        Guid uuid = Guid.NewGuid();    // UUID
                        string mmfName = uuid.ToString();    // MMF名
                        CommonUtility.SaveToTmp<List<CommonHeader>>(mmfName, headers);

                        /* 作ったMMF名を覚えておく */
                        mmfNames.Add(mmfName);
                    }
                    break;
                case "VIEWER":
                    {
                        // An empty header list writes nothing and returns no names, so RunViewer
                        // then starts no process.
                        foreach (CommonHeader c in headers)
                        {
                            /* 先に保存しておかないとマルチスレッドで保存先にコレクション形式でアクセスした時に確実に例外発生 */
                            Guid uuid = Guid.NewGuid();    // UUID
                            string mmfName = uuid.ToString();    // MMF名
                            List<CommonHeader> newHeaders = new List<CommonHeader>() { c };
                            CommonUtility.SaveToTmp<List<CommonHeader>>(mmfName, newHeaders);

                            /* 作ったMMF名を覚えておく */
                            mmfNames.Add(mmfName);
                        }
                    }
                    break;
                case "LOGGING":
                    {
                        foreach (CommonHeader c in headers)
                        {
                            /* 先に保存しておかないとマルチスレッドで保存先にコレクション形式でアクセスした時に確実に例外発生 */
                            Guid uuid = Guid.NewGuid();    // UUID
                            string mmfName = uuid.ToString();    // MMF名
                            List<CommonHeader> newHeaders = new List<CommonHeader>() { c };
                            CommonUtility.SaveToTmp<List<CommonHeader>>(mmfName, newHeaders);

                            /* 作ったMMF名を覚えておく */
                            mmfNames.Add(mmfName);
                        }
                    }
                    break;
                default:
                    // Reached only when a new mode string is passed without a matching case here.
                    throw new InvalidOperationException();
            }

            return mmfNames;
        }

    }
}
