using System;
using System.Collections.Generic;
using System.IO;
using System.Diagnostics;
using System.Reflection;
using Common = BRILAVEL.GENNECT.One.Common;

namespace PPowerAnalyzer
{
    /// <summary>
    /// Helpers for locating the bundled analysis tool and opening files from a temporary copy.
    /// </summary>
    public class PowerAnalyzerUtility
    {
        /// <summary>
        /// PW Assistant.exeの実行ファイルのパス
        /// </summary>
        /// <param name="exeName"></param>
        /// <returns></returns>
        public static string GetPwAssistantExePath(string exeName)
        {
            // 現在のアセンブリ（Pluginフォルダーにあるdll）の情報を取得する
            Assembly currentAssembly = Assembly.GetExecutingAssembly();
            // Location is empty for assemblies loaded from memory, so the file check also covers
            // that case.
            if (currentAssembly == null || !File.Exists(currentAssembly.Location))
            {
                return string.Empty;
            }

            // Pluginフォルダーのパスを取得する
            string pluginFolderPath = Path.GetDirectoryName(currentAssembly.Location);
            if (!Directory.Exists(pluginFolderPath))
            {
                return string.Empty;
            }

            // The executable is expected next to the plugin dll; its existence is not checked
            // here.
            return Path.Combine(pluginFolderPath, exeName);
        }

        /// <summary>
        /// ファイルを一時フォルダーにコピーして、画像プログラムでファイルを開いて、立ち上げたプロセスの読み取り専用を化す。
        /// </summary>
        /// <param name="file">元々のファイル</param>
        /// <param name="rootFolderName">一時フォルダーの名前</param>
        /// <param name="isAddReadOnly">読み取り専用にするかどうかを判断、true:読み取り専用/false:読み取り専用ではない</param>
        public static void CreateTemporaryFileAndOpenWithPaint(string file, string rootFolderName, bool isAddReadOnly)
        {
            try
            {
                string tempPath = Path.GetTempPath();
                // Every precondition failure returns silently, and the caller gets no signal that
                // the image viewer was not opened.
                if (!File.Exists(file) ||
                    !Directory.Exists(tempPath) ||
                    string.IsNullOrEmpty(rootFolderName))
                {
                    return;
                }

                string rootFolderPath = Path.Combine(tempPath, rootFolderName);
                // CreateDirectory does nothing when the folder already exists, so repeated opens
                // reuse the same folder.
                Directory.CreateDirectory(rootFolderPath);
                if (!Directory.Exists(rootFolderPath))
                {
                    return;
                }

                FileInfo fileInfo = new FileInfo(file);
                string copyFilePath = Path.Combine(rootFolderPath, fileInfo.Name);
                // Overwrite is allowed, so reopening a file with the same name replaces the
                // earlier copy.
                File.Copy(fileInfo.FullName, copyFilePath, true);
                if (!File.Exists(copyFilePath))
                {
                    return;
                }

                FileInfo copyFileInfo = new FileInfo(copyFilePath);
                if (isAddReadOnly)
                {
                    // The read-only flag is on the copy only, so the image viewer cannot save over
                    // it; the recorded file is never touched.
                    copyFileInfo.Attributes = copyFileInfo.Attributes | FileAttributes.ReadOnly;
                }
                // The path is quoted so names with spaces reach the image viewer as one argument.
                Process.Start(new ProcessStartInfo()
                {
                    Arguments = "\"" + copyFileInfo.FullName + "\"",
                    FileName = @"xdg-open"
                });

            }
            catch (Exception exception)
            {
            }
        }

        /// <summary>
        /// 一時フォルダーを削除する
        /// </summary>
        /// <param name="rootFolderName">一時フォルダーの名前</param>
        public static void ClearTemporaryDir(string rootFolderName)
        {
            try
            {
                string tempPath = Path.GetTempPath();
                if (!Directory.Exists(tempPath) ||
                    string.IsNullOrEmpty(rootFolderName))
                {
                    return;
                }

                string rootFolderPath = Path.Combine(tempPath, rootFolderName);
                if (!Directory.Exists(rootFolderPath))
                {
                    return;
                }

                DirectoryInfo directoryInfo = new DirectoryInfo(rootFolderPath);
                List<DirectoryInfo> dirs;
                List<FileInfo> files;
                // Read-only flags set when opening must be removed first, or Delete fails on those
                // files.
                Common.Utilities.CommonUtility.RemoveDirFilesReadOnlyRecursively(directoryInfo.FullName, out dirs, out files);
                // Any failure, for example a file still held open by the image viewer, is swallowed
                // and the folder stays.
                directoryInfo.Delete(true);
            }
            catch (Exception exception)
            {
            }
        }

    }
}
