/*
 * Gathers stateless helpers used across the application: a JSON handoff between processes through
 * named temp files, thin JSON wrappers, aggregation arithmetic, numeric comparison and formatting,
 * date and duration text, and file deletion. The handoff works by name alone. One side calls
 * SaveToMmf or SaveToTmp with a name, and the other reads with the same name, both resolving to
 * the same file under the current user's temp folder. DeleteDirs relies on
 * RemoveDirFilesReadOnlyRecursively to clear read-only attributes before deleting.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// 共通のユーティリティ
    /// </summary>
    public static class CommonUtility
    {
        /// <summary>
        /// 改行文字列
        /// </summary>
        public const string CrLfStr = "\r\n";

        /// <summary>
        /// 絶対時刻の分解能
        /// </summary>
        public enum TimeResolutionAbs
        {
            Millisec,
            Millisec_10,
        }

        #region プロセス間受け渡し（一時ファイル）

        /// <summary>
        /// 受け渡し名から一時ファイルのパスを返します（%TEMP%\{name}.tmp）。
        /// </summary>
        private static string GetTmpPath(string name)
        {
            // A name of job1 gives %TEMP%\job1.tmp. The name is used as is, so it must be valid as
            // a file name.
            return Path.Combine(Path.GetTempPath(), $"{name}.tmp");
        }

        /// <summary>
        /// オブジェクトを JSON にして、名前付きの一時ファイルに保存します。
        /// </summary>
        public static bool SaveToTmp<T>(string name, T obj)
        {
            try
            {
                string json = JsonSerializer.Serialize(obj, Encoding.UTF8);
                // append false overwrites any earlier handoff of the same name. The file is
                // written as UTF-8 without a byte order mark.
                using (var sw = new StreamWriter(GetTmpPath(name), false, new UTF8Encoding(false)))
                {
                    sw.Write(json);
                }
                return true;
            }
            catch (Exception)
            {
                // Any serialization or I/O failure is reported as false instead of thrown.
                return false;
            }
        }

        /// <summary>
        /// 名前付きの一時ファイルの JSON からオブジェクトを復元します。無い・読めない場合は既定値です。
        /// </summary>
        public static T LoadFromTmp<T>(string name)
        {
            try
            {
                string tmp = GetTmpPath(name);
                if (!File.Exists(tmp))
                {
                    // A missing file, a failed read and a stored null all give default(T), so
                    // callers cannot tell them apart.
                    return default(T);
                }
                string json;
                using (var sr = new StreamReader(tmp, Encoding.UTF8))
                {
                    json = sr.ReadToEnd();
                }
                return JsonSerializer.Deserialize<T>(json, Encoding.UTF8);
            }
            catch (Exception)
            {
                return default(T);
            }
        }

        /// <summary>
        /// 名前付きの受け渡し領域に保存します。名前付きメモリマップはプロセスをまたげないため、一時ファイルを使います。
        /// </summary>
        public static bool SaveToMmf<T>(string mmfName, T obj)
        {
            // The memory-mapped names are only aliases, and the data travels through the same temp
            // file as SaveToTmp.
            return SaveToTmp<T>(mmfName, obj);
        }

        /// <summary>
        /// 名前付きの受け渡し領域から読み込みます（SaveToMmf の対）。
        /// </summary>
        public static T LoadFromMmf<T>(string mmfName)
        {
            return LoadFromTmp<T>(mmfName);
        }

        #endregion

        #region JSON

        /// <summary>
        /// JSON ファイルを読み込みます。
        /// </summary>
        public static T LoadJsonFromFile<T>(string filePath)
        {
            // Unlike SaveJsonToFile, this has no catch, so a missing or malformed file throws to
            // the caller.
            return JsonSerializer.DeserializeFromFile<T>(filePath, Encoding.UTF8);
        }

        /// <summary>
        /// JSON ファイルに保存します。
        /// </summary>
        public static bool SaveJsonToFile<T>(T obj, string filePath)
        {
            try
            {
                JsonSerializer.SerializeToFile<T>(filePath, obj, Encoding.UTF8);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// JSON 文字列にします。
        /// </summary>
        public static string ToJson<T>(T obj)
        {
            return JsonSerializer.Serialize<T>(obj, Encoding.UTF8);
        }

        /// <summary>
        /// JSON 文字列から復元します。
        /// </summary>
        public static T ToObject<T>(string json)
        {
            return JsonSerializer.Deserialize<T>(json, Encoding.UTF8);
        }

        #endregion

        #region 集約

        /// <summary>
        /// 集約レベルの1要素あたりの元データ数（factor の level 乗）
        /// </summary>
        public static long GetAggregionUnit(int factor, int level)
        {
            // Raises factor to the power level by repeated multiplication. Factor 10 and level 3
            // give 1000, and level 0 gives 1.
            long unit = 1;
            for (int i = 0; i < level; i++)
            {
                unit *= factor;
            }
            return unit;
        }

        /// <summary>
        /// データ数に対して作る集約レベルの最大値（1要素になるまで factor で割れる回数）
        /// </summary>
        public static int GetAggregationLevel(int factor, long count)
        {
            int level = 0;
            // A factor of 0 or 1 cannot shrink the count, so level 0 is returned instead of
            // looping forever.
            if (factor <= 1)
            {
                return level;
            }
            // Each pass divides and rounds up. For factor 10 and count 250: 250 becomes 25 (level
            // 1), 25 becomes 3 (level 2), then the loop stops because 3 is not above 10, giving 2.
            // A count at or below factor gives 0.
            while (count > factor)
            {
                count = (count + factor - 1) / factor;
                level++;
            }
            return level;
        }

        /// <summary>
        /// 画面の幅（ピクセル）
        /// </summary>
        public static int GetDisplayWidthInPixel()
        {
            // Only the primary screen is measured, whatever screen the window is on.
            return Screen.PrimaryScreen.Bounds.Width;
        }

        #endregion

        #region 数値

        /// <summary>
        /// 誤差 epsilon 以内で等しいか
        /// </summary>
        public static bool IsEquals(this double a, double b, double epsilon)
        {
            // The bound is inclusive, so a difference exactly equal to epsilon still counts as
            // equal.
            return Math.Abs(a - b) <= epsilon;
        }

        /// <summary>
        /// 等しいか。isFloat が true なら単精度の精度で比べます。
        /// </summary>
        public static bool IsEquals(double a, double b, bool isFloat)
        {
            if (isFloat)
            {
                // Both values are rounded to float first, so doubles that differ only beyond float
                // precision compare equal.
                return (float)a == (float)b;
            }
            return a == b;
        }

        /// <summary>
        /// 単精度の値を、表示どおりの10進値の倍精度にします（0.1f → 0.1）。
        /// </summary>
        public static double ToDoublePrecision(float value)
        {
            if (float.IsNaN(value) || float.IsInfinity(value))
            {
                // NaN and infinities are returned unchanged, since they have no decimal text to
                // reparse.
                return value;
            }
            // The "R" text is the shortest string that round-trips the float. So 0.1f becomes
            // "0.1" and parses to the double 0.1 rather than about 0.100000001490116.
            return double.Parse(value.ToString("R", CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// 指数表記の文字列（仮数部の小数桁数 digit）
        /// </summary>
        public static string GetExponentValue(double value, int digit)
        {
            // digit sets the zeros after the point in the mantissa. Value 12345 with digit 2 gives
            // "1.23E+04".
            return value.ToString("0." + new string('0', digit) + "E+00", CultureInfo.InvariantCulture);
        }

        #endregion

        #region 日時・文字列

        /// <summary>
        /// ファイル名用の日時文字列 "yyyyMMddHHmmss"
        /// </summary>
        public static string GetSimpleDateTimeString(DateTime dateTime)
        {
            // Invariant culture keeps the digits and separators fixed whatever the user's locale.
            return dateTime.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// 共通ヘッダ用の日時文字列 "yyyy-MM-dd HH:mm:ss"
        /// </summary>
        public static string GetDateTimeString(DateTime dateTime)
        {
            return dateTime.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// ミリ秒の時間を "1h 2min 3s" のような文字列にします。
        /// </summary>
        public static string GetTimeText(long milliseconds)
        {
            // For 3723500 ms this yields "1h 2min 3.5s". Zero-valued units are left out, so 60000
            // gives "1min".
            var ts = TimeSpan.FromMilliseconds(milliseconds);
            var parts = new List<string>();
            if (ts.Days > 0) parts.Add($"{ts.Days}d");
            if (ts.Hours > 0) parts.Add($"{ts.Hours}h");
            if (ts.Minutes > 0) parts.Add($"{ts.Minutes}min");
            // The seconds part is also added when no other part was, so 0 gives "0s" and 500 gives
            // "0.5s".
            if (ts.Seconds > 0 || parts.Count == 0)
            {
                // With leftover milliseconds, the seconds show up to three decimals. They come
                // from TotalSeconds modulo 60, so whole minutes are excluded.
                parts.Add(ts.Milliseconds > 0 ? $"{ts.TotalSeconds % 60:0.###}s" : $"{ts.Seconds}s");
            }
            return string.Join(" ", parts);
        }

        /// <summary>
        /// 言語の ISO 名（"ja", "en", "zh" ...）
        /// </summary>
        public static string GetIsoLanguageName(CultureInfo culture)
        {
            return culture.TwoLetterISOLanguageName;
        }

        /// <summary>
        /// 言語ごとの既定のフォント名
        /// </summary>
        public static string GetDefaultFontFamily(CultureInfo culture)
        {
            // Only the two-letter code is compared, so every Chinese variant maps to the same
            // font.
            switch (culture.TwoLetterISOLanguageName)
            {
                case "ja":
                    return "Meiryo UI";
                case "zh":
                    return "Microsoft YaHei UI";
                default:
                    return "Segoe UI";
            }
        }

        /// <summary>
        /// 引数のリストを、空白を含むものは引用符で囲んでコマンドライン文字列にします。
        /// </summary>
        public static string MakeCommandLineArguments(IEnumerable<string> args)
        {
            // Every argument is wrapped in quotes whether or not it contains a space, and null
            // becomes an empty pair of quotes. Embedded quotes are escaped, so a b"c becomes "a
            // b\"c".
            return string.Join(" ", args.Select(a => "\"" + (a ?? string.Empty).Replace("\"", "\\\"") + "\""));
        }

        #endregion

        #region ファイル・ディレクトリ

        /// <summary>
        /// フォルダ配下（サブフォルダ含む）の指定拡張子のファイル（拡張子は大文字小文字を区別しません）
        /// </summary>
        public static List<string> GetFiles(string directory, List<string> extensions)
        {
            var result = new List<string>();
            if (!Directory.Exists(directory))
            {
                return result;
            }
            foreach (var file in Directory.GetFiles(directory, "*", SearchOption.AllDirectories))
            {
                // GetExtension includes the leading dot, so entries in extensions must be written
                // like ".csv". A file without an extension yields an empty string.
                string ext = Path.GetExtension(file);
                if (extensions.Any(e => string.Equals(e, ext, StringComparison.OrdinalIgnoreCase)))
                {
                    result.Add(file);
                }
            }
            return result;
        }

        /// <summary>
        /// フォルダ配下のフォルダとファイルの読み取り専用属性を外し、その一覧を返します。
        /// </summary>
        public static void RemoveDirFilesReadOnlyRecursively(string directory, out List<DirectoryInfo> dirs, out List<FileInfo> files)
        {
            dirs = new List<DirectoryInfo>();
            files = new List<FileInfo>();
            var root = new DirectoryInfo(directory);
            if (!root.Exists)
            {
                return;
            }
            // The root itself is put first so its own read-only flag is cleared too.
            dirs.Add(root);
            dirs.AddRange(root.GetDirectories("*", SearchOption.AllDirectories));
            files.AddRange(root.GetFiles("*", SearchOption.AllDirectories));
            foreach (var d in dirs)
            {
                if ((d.Attributes & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
                {
                    // Only the read-only bit is removed, and other attributes stay as they were.
                    d.Attributes &= ~FileAttributes.ReadOnly;
                }
            }
            foreach (var f in files)
            {
                if (f.IsReadOnly)
                {
                    f.IsReadOnly = false;
                }
            }
        }

        /// <summary>
        /// フォルダを中身ごと削除します。失敗したものは飛ばします。
        /// </summary>
        public static void DeleteDirs(IEnumerable<string> dirs)
        {
            foreach (var dir in dirs)
            {
                try
                {
                    if (Directory.Exists(dir))
                    {
                        List<DirectoryInfo> ds;
                        List<FileInfo> fs;
                        // Read-only entries are cleared first so the recursive delete is not
                        // blocked by them. The returned lists are not needed here.
                        RemoveDirFilesReadOnlyRecursively(dir, out ds, out fs);
                        Directory.Delete(dir, true);
                    }
                }
                catch (Exception)
                {
                }
            }
        }

        /// <summary>
        /// ファイルを削除します。失敗したものは飛ばします。
        /// </summary>
        public static void DeleteFiles(IEnumerable<string> files)
        {
            foreach (var file in files)
            {
                try
                {
                    if (File.Exists(file))
                    {
                        // Resetting to Normal clears read-only and every other attribute so Delete
                        // can remove the file.
                        File.SetAttributes(file, FileAttributes.Normal);
                        File.Delete(file);
                    }
                }
                catch (Exception)
                {
                }
            }
        }

        #endregion
    }
}
