/*
 * Resolves the application's folders under the user's local application data, maps data groups to
 * those folders, reads common header lists from JSON, and unpacks zip archives. Importing an
 * archive takes two steps. ExtractHok unpacks every entry and collects the file paths, then
 * ExtractHeaderContents splits that list into header.json files and everything else for later
 * removal. Each folder getter creates its folder by default, so calling it changes the disk unless
 * isCreate is false. The class keeps no state between calls.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using Ionic.Zip;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// 共通ヘッダとデータフォルダの共通処理
    /// </summary>
    public static class CommonHeaderUtility
    {
        /// <summary>
        /// アーカイブ内の共通ヘッダファイル名
        /// </summary>
        public const string HeaderFileName = "header.json";

        /// <summary>
        /// GENNECT One の共通フォルダ（ユーザーのアプリケーションデータ配下）
        /// </summary>
        private static string GetRootDir()
        {
            // Yields LocalApplicationData\BRILAVEL\GENNECT One. Every folder here except the temp
            // one is this path or a child of it.
            return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                "BRILAVEL", "GENNECT One");
        }

        /// <summary>
        /// データフォルダ（製品データ）
        /// </summary>
        public static string GetProgramFilesCommonDir()
        {
            return GetProgramFilesCommonDir(ProgramFilesCommonDirType.Data, true);
        }

        /// <summary>
        /// データグループのフォルダ
        /// </summary>
        /// <param name="group">データグループ</param>
        /// <param name="isCreate">無ければ作る</param>
        public static string GetProgramFilesCommonDir(EDataGroupDB group, bool isCreate = true)
        {
            switch (group)
            {
                case EDataGroupDB.PDF:
                    return GetProgramFilesCommonDir(ProgramFilesCommonDirType.Pdf, isCreate);
                case EDataGroupDB.PluginSpecific:
                    return GetProgramFilesCommonDir(ProgramFilesCommonDirType.PluginData, isCreate);
                case EDataGroupDB.Monitoring:
                    return GetProgramFilesCommonDir(ProgramFilesCommonDirType.Monitoring, isCreate);
                case EDataGroupDB.MonitoringWindow:
                    // MonitoringWindow and Calculation bypass the folder-type overload and go
                    // straight to fixed subfolders of the root.
                    return MakeDir(Path.Combine(GetRootDir(), "MonitoringWindow"), isCreate);
                case EDataGroupDB.Calculation:
                    return MakeDir(Path.Combine(GetRootDir(), "Calculation"), isCreate);
                // Data, Unknown and any group not listed all fall back to the Data folder.
                case EDataGroupDB.Data:
                case EDataGroupDB.Unknown:
                default:
                    return GetProgramFilesCommonDir(ProgramFilesCommonDirType.Data, isCreate);
            }
        }

        /// <summary>
        /// 種類ごとのフォルダ
        /// </summary>
        /// <param name="type">フォルダの種類</param>
        /// <param name="isCreate">無ければ作る</param>
        public static string GetProgramFilesCommonDir(ProgramFilesCommonDirType type, bool isCreate = true)
        {
            string root = GetRootDir();
            string dir;
            switch (type)
            {
                // Both types resolve to the root itself, not to a subfolder.
                case ProgramFilesCommonDirType.Common:
                case ProgramFilesCommonDirType.BRILAVEL:
                    dir = root;
                    break;
                case ProgramFilesCommonDirType.FromTEMP:
                    // The only location outside the root, placed in the current user's temp
                    // folder.
                    dir = Path.Combine(Path.GetTempPath(), "GENNECT One");
                    break;
                case ProgramFilesCommonDirType.GENNECT_ONE_CONFIG:
                    dir = Path.Combine(root, "Config");
                    break;
                case ProgramFilesCommonDirType.BATT_THRESHOLD_WORK:
                    dir = Path.Combine(root, "BatteryThresholdWork");
                    break;
                default:
                    // The enum member name becomes the folder name, for example Data gives
                    // ...\GENNECT One\Data. Renaming a member therefore changes the folder its
                    // files are looked for in.
                    dir = Path.Combine(root, type.ToString());
                    break;
            }
            return MakeDir(dir, isCreate);
        }

        private static string MakeDir(string dir, bool isCreate)
        {
            // With isCreate false the path is returned unchecked and may not exist.
            // CreateDirectory also creates any missing parent folders.
            if (isCreate && !Directory.Exists(dir))
            {
                Directory.CreateDirectory(dir);
            }
            return dir;
        }

        /// <summary>
        /// 種別（プラグイン名）からデータグループを返します。
        /// </summary>
        public static EDataGroupDB GetDataGroup(string type)
        {
            // Types in the plugin-specific list are answered without building a repository.
            if (PluginRepository.PLUGIN_SPECIFIC_DATA_TYPE_LIST.Contains(type))
            {
                return EDataGroupDB.PluginSpecific;
            }
            // A new repository is made for each call and holds only the one plugin added here.
            var repository = new PluginRepository();
            repository.AddPlugin(type);
            return repository.GetDataGroup(type);
        }

        /// <summary>
        /// 共通ヘッダのリストを JSON ファイルから読み込みます。
        /// </summary>
        public static bool GetHeader(string filePath, out List<CommonHeader> headers)
        {
            // headers is never null on return, because every failure leaves it as an empty list.
            headers = new List<CommonHeader>();
            try
            {
                if (!File.Exists(filePath))
                {
                    return false;
                }
                var list = JsonSerializer.DeserializeFromFile<List<CommonHeader>>(filePath, Encoding.UTF8);
                // A file holding JSON null gives false, while an empty array gives true with an
                // empty list.
                if (list == null)
                {
                    return false;
                }
                headers = list;
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// ヘッダの機種のいずれかが prefix で始まるか
        /// </summary>
        public static bool IsModelStartsWith(CommonHeader header, string prefix)
        {
            if (header?.Model == null)
            {
                return false;
            }
            // Null model entries are skipped. StartsWith here is case-sensitive and uses the
            // current culture.
            return header.Model.Any(m => m != null && m.StartsWith(prefix));
        }

        /// <summary>
        /// アーカイブ（zip 形式）を展開先フォルダに展開し、展開したファイルを返します。
        /// </summary>
        public static bool ExtractHok(string archivePath, string extractDir, ref List<string> files, out ErrorArchive error)
        {
            error = ErrorArchive.None;
            // Extracted paths are appended to the caller's list, which is created if null.
            files = files ?? new List<string>();
            try
            {
                if (!ZipFile.IsZipFile(archivePath))
                {
                    error = ErrorArchive.InvalidArchiveFormat;
                    return false;
                }
                Directory.CreateDirectory(extractDir);
                using (var zip = ZipFile.Read(archivePath))
                {
                    foreach (ZipEntry entry in zip)
                    {
                        // Existing files in the target folder are overwritten without prompting.
                        entry.Extract(extractDir, ExtractExistingFileAction.OverwriteSilently);
                        if (!entry.IsDirectory)
                        {
                            // Zip entry names use forward slashes, so they are converted to the
                            // platform separator. Directory entries are extracted but not listed.
                            files.Add(Path.Combine(extractDir, entry.FileName.Replace('/', Path.DirectorySeparatorChar)));
                        }
                    }
                }
                // The count covers the whole list, including any paths the caller passed in.
                if (files.Count == 0)
                {
                    error = ErrorArchive.NoContents;
                    return false;
                }
                return true;
            }
            catch (Exception)
            {
                // Any failure, including one partway through extraction, is reported as an invalid
                // format. In that case files may already hold the paths extracted so far.
                error = ErrorArchive.InvalidArchiveFormat;
                return false;
            }
        }

        /// <summary>
        /// 展開したファイルから共通ヘッダファイル（paths）と、後で消すファイル（rmPaths）を分けます。
        /// </summary>
        public static bool ExtractHeaderContents(List<string> files, ref List<string> paths, ref List<string> rmPaths, out ErrorArchive error)
        {
            error = ErrorArchive.None;
            paths = paths ?? new List<string>();
            rmPaths = rmPaths ?? new List<string>();
            if (files == null || files.Count == 0)
            {
                error = ErrorArchive.NoContents;
                return false;
            }
            foreach (var file in files)
            {
                // Only the file name is compared, ignoring case, so a header.json in any subfolder
                // is taken and several may be collected.
                if (string.Equals(Path.GetFileName(file), HeaderFileName, StringComparison.OrdinalIgnoreCase))
                {
                    paths.Add(file);
                }
                else
                {
                    // Everything that is not a header goes to rmPaths, so the two lists together
                    // split the input with no file in both.
                    rmPaths.Add(file);
                }
            }
            // Success needs at least one header. rmPaths is filled even when this check fails.
            if (paths.Count == 0)
            {
                error = ErrorArchive.NoHeader;
                return false;
            }
            return true;
        }

        /// <summary>
        /// root\folder にデータファイルがあれば、その最初のファイルを返します。
        /// </summary>
        public static bool CheckDataExist(string root, string folder, out string path)
        {
            path = string.Empty;
            // A null folder makes the search run on root itself.
            string dir = Path.Combine(root, folder ?? string.Empty);
            if (!Directory.Exists(dir))
            {
                return false;
            }
            // Subfolders are searched too, and the full paths are sorted so the result does not
            // depend on enumeration order. For example, root\a\x.csv comes before root\b.csv.
            var file = Directory.GetFiles(dir, "*", SearchOption.AllDirectories).OrderBy(f => f).FirstOrDefault();
            if (file == null)
            {
                return false;
            }
            path = file;
            return true;
        }
    }
}
