/*
 * Picks the Parser subclass for a file from three inputs: its lowercased extension, the device
 * model prefix and whether the transfer is automatic. When no branch returns, it falls back to a
 * plain Parser. Manual-transfer checks come first, so for those models they take priority over
 * every extension rule below them. For some models' .csv and .txt files, the file is opened and
 * scanned for a keyword to choose between two parsers. dataRootDir derives a directory prefix from
 * .evt and .itv paths.
 */
using System;
using System.IO;
using System.Text;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// パーサのファクトリです
    /// </summary>    
    public class Factory
    {
        #region メソッド

        /// <summary>
        /// 呼び出し元で使用するパーサーを返します。
        /// </summary>
        /// <param name="fileName">ファイルパス</param>
        /// <param name="serial">デバイスのシリアル番号</param>
        /// <param name="model">デバイスのモデル名</param>
        /// <returns>パーサのインスタンス</returns>
        public static Parser createParser(string fileName, string serial, string model, bool isAutoTransfer = true)
        {
            // GetExtension gives an empty string when there is no extension, so such files match
            // no branch and reach the plain Parser. Lowercasing lets ".CSV" and ".csv" take the
            // same branch. model must be non-null, because every branch calls StartsWith on it.
            string fileExtension = Path.GetExtension(fileName).ToLower();
            // With isAutoTransfer false, a PW336 model gets this parser for every extension. That
            // includes .csv, which in automatic mode goes to PowerLoggerMeasure.
            if (!isAutoTransfer && model.StartsWith("PW336"))
            {
                return new PowerLoggerMeasure2(fileName, serial, model);
            }
            else if (!isAutoTransfer && model.StartsWith("PQ3198"))
            {
                // In manual mode every PQ3198 file lands here, including the .evt and .itv files
                // that would otherwise go to PQ3198Folder.
                return new PQ3198FolderForManual(fileName, serial, model);
            }
            else if (!isAutoTransfer && model.StartsWith("LR84") && fileExtension == ".csv")
            {
                // Only LR84 .csv files get a manual-specific parser. Other LR84 manual files fall
                // through to the extension rules, so a manual .mem still goes to LoggerBinaryWave.
                return new LoggerCsvWaveForManual(fileName, serial, model);
            }
            else if (fileExtension == ".mem" || fileExtension == ".rec")
            {
                // A .mem or .rec file from any other model leaves this branch without returning
                // and gets the plain Parser at the end.
                if (model.StartsWith("LR84"))
                {
                    return new LoggerBinaryWave(fileName, serial, model);
                }
                else if (model.StartsWith("MR6000"))
                {
                    return new MR6000BinaryWave(fileName, serial, model);
                }
            }
            else if (fileExtension == ".csv")
            {
                if (model.StartsWith("LR84"))
                {
                    return new LoggerTextWave(fileName, serial, model);
                }
                else if (model.StartsWith("PW336"))
                {
                    return new PowerLoggerMeasure(fileName, serial, model);
                }
                else if (model.StartsWith("PW3390"))
                {
                    return new PW3390Csv(fileName, serial, model);
                }
                else if (model.StartsWith("3390"))
                {
                    return new _3390Csv(fileName, serial, model);
                }
                else if (model.StartsWith("PW60"))
                {
                    return new PW6001csv(fileName, serial, model);
                }
                else if (model.StartsWith("PW8001") || model.StartsWith("PW4001"))
                {
                    return new PW8001Csv(fileName, serial, model);
                }
                else if (model.StartsWith("MR6000"))
                {
                    // For MR6000 .csv files the file is read in code page 932 until a line
                    // contains "sample". If such a line is found it gets the text-wave parser,
                    // otherwise the measurement parser, so a file with no such line is read to its
                    // end.
                    if (ContainString("sample", Encoding.GetEncoding("x-ms-cp932"), fileName))
                    {
                        return new RecorderTextWave(fileName, serial, model);
                    }
                    else
                    {
                        return new RecorderMeasurement(fileName, serial, model);
                    }
                }
            }
            else if (fileExtension == ".txt")
            {
                if (model.StartsWith("LR84"))
                {
                    return new LoggerTextWave(fileName, serial, model);
                }
                else if (model.StartsWith("MR6000"))
                {
                    // .txt files from MR6000 are split by the same keyword scan as .csv files.
                    if (ContainString("sample", Encoding.GetEncoding("x-ms-cp932"), fileName))
                    {
                        return new RecorderTextWave(fileName, serial, model);
                    }
                    else
                    {
                        return new RecorderMeasurement(fileName, serial, model);
                    }
                }
            }
            else if (fileExtension == ".set")
            {
                // A .set file from any model other than MR6000 is treated as hidden content.
                if (model.StartsWith("MR6000"))
                {
                    return new MR6000Other(fileName, serial, model);
                }
                else
                {
                    return new HiddenContent(fileName, serial, model);
                }
            }
            else if (fileExtension == ".flt")
            {
                // .flt is only recognised for MR6000; other models fall through to the plain
                // Parser.
                if (model.StartsWith("MR6000"))
                {
                    return new MR6000Other(fileName, serial, model);
                }
            }
            else if (fileExtension == ".wdu" || fileExtension == ".cnt" || fileExtension == ".evl" || fileExtension == ".flc" ||
                    fileExtension == ".trn" || fileExtension == ".hhc" || fileExtension == ".num")
            {
                // These extensions are hidden for every model, whatever the transfer mode.
                return new HiddenContent(fileName, serial, model);
            }
            else if (fileExtension == ".evt")
            {
                // .evt and .itv are routed the same way: PQ3100 or PQ3198 folder parsers, with
                // other models falling through.
                if (model.StartsWith("PQ3100"))
                {
                    return new PQAFolder(fileName, serial, model);
                }
                else if (model.StartsWith("PQ3198"))
                {
                    return new PQ3198Folder(fileName, serial, model);
                }
            }
            else if (fileExtension == ".itv")
            {
                if (model.StartsWith("PQ3100"))
                {
                    return new PQAFolder(fileName, serial, model);
                }
                else if (model.StartsWith("PQ3198"))
                {
                    return new PQ3198Folder(fileName, serial, model);
                }

            }
            else if (fileExtension == ".wui" || fileExtension == ".hrm")
            {
                return new HiddenContent(fileName, serial, model);
            }
            //bmp, png, jpg それぞれの判断
            else if (fileExtension == ".bmp" || fileExtension == ".png" || fileExtension == ".jpg")
            {
                // Images from MR6000 get an image title, and images from PQ31 or PW336 are hidden.
                // Images from any other model fall through to the plain Parser.
                if (model.StartsWith("MR6000"))
                {
                    return new ImageFile(fileName, serial, model);
                }
                else if (model.StartsWith("PQ31") || model.StartsWith("PW336"))
                {
                    return new HiddenContent(fileName, serial, model);
                }
            }
            else if (fileExtension == ".bin")
            {
                if (model.StartsWith("PW8001") || model.StartsWith("PW4001"))
                {
                    return new PowerAnalyzerBinary(fileName, serial, model);
                }
            }
            else if (fileExtension == ".ini")
            {
                if (model.StartsWith("LR50"))
                {
                    return new LR5000SeriesIni(fileName, serial, model);
                }
            }
            else if (fileExtension == ".hrp2")
            {
                if (model.StartsWith("LR50"))
                {
                    return new LR5000SeriesHrp2(fileName, serial, model);
                }
            }
            // Reached by every combination no branch returned for, including a known extension
            // paired with an unlisted model.
            return new Parser(fileName, serial, model);
        }

        /// <summary>
        /// ファイル内に特定のキーワードを含む行が存在するかどうかを返す
        /// </summary>
        /// <param name="keyString">キーワード</param>
        /// <param name="enc">文字コード</param>
        /// <param name="filePath">ファイルパス</param>
        /// <returns>キーワードを含む行が存在する場合true</returns>
        private static bool ContainString(string keyString, Encoding enc, string filePath)
        {
            string line = string.Empty;
            //キーワードが見つかったかどうか
            bool match = false;
            // The file is opened read-only with FileShare.ReadWrite, so it can be scanned while
            // another handle is still writing to it.
            using (FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                using (StreamReader sr = new StreamReader(fs, enc))
                {
                    // Stops at the first line that matches. string.Contains is ordinal and
                    // case-sensitive, so "Sample" would not count.
                    while ((line = sr.ReadLine()) != null)
                    {
                        if (line.Contains(keyString))
                        {
                            match = true;
                            break;
                        }
                    }
                }
            }

            // An empty file, or one with no matching line, gives false.
            return match;
        }


        /// <summary>
        /// 拡張子に応じてデータのルートディレクトリを取得します。
        /// </summary>
        /// <param name="filePath">ファイルパス</param>
        /// <returns>ルートディレクトリのパス</returns>
        private static string dataRootDir(string filePath)
        {
            // Splits on both '/' and '\' so mixed separators work. A leading or doubled separator
            // produces empty tokens, and those are kept.
            string[] tokens = filePath.Split(Path.DirectorySeparatorChar, '/', '\\');
            string fileExtension = Path.GetExtension(filePath).ToLower();

            // For extensions other than .evt and .itv, end stays 0 and an empty string is
            // returned.
            int end = 0;
            if (fileExtension == ".evt")
            {
                // .evt drops the last two tokens. For example "C:\a\b\c\x.evt" gives tokens [C:,
                // a, b, c, x.evt], so end is 3 and the result is "C:\a\b\".
                end = tokens.Length - 2;
            }
            else if (fileExtension == ".itv")
            {
                // .itv drops only the file name, so "C:\a\b\c\x.itv" gives "C:\a\b\c\".
                end = tokens.Length - 1;
            }

            string result = string.Empty;
            for (int i = 0; i < end; i++)
            {
                // Each kept token is followed by the platform separator. The result therefore ends
                // with a separator and uses only that separator character.
                result += tokens[i] + Path.DirectorySeparatorChar;
            }

            return result;
        }

        #endregion
    }
}
