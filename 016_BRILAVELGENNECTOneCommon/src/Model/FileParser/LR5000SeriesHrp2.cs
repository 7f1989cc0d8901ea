/*
 * Builds a header for a saved data file by merging the headers of the INI files stored beside it.
 * Parse starts from the base header and blanks the fields it cannot fill itself. It then finds the
 * SET\Module folder under a directory named after the file and runs the factory parser on each INI
 * file there. INI headers with an empty or "Unknown" Type are dropped. If none remain, or any step
 * throws, the header is returned as it stands; otherwise GetCombinedIniCommonHeader overwrites it
 * with the joined models, serials and instruments, the earliest start and the widest span found.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// LR5000 シリーズ ヘッダー情報パーサ
    /// </summary>
    public class LR5000SeriesHrp2 : Parser
    {
        public LR5000SeriesHrp2(string file, string serial, string model)
            : base(file, serial, model)
        {
        }

        /// <summary>
        /// 解析
        /// </summary>
        /// <returns>ヘッダー情報</returns>
        override
            public CommonHeader Parse()
        {
            // 親を呼出す
            CommonHeader commonHeader = base.Parse();

            // HRP2Fileから情報を取得できない項目をリセットする
            commonHeader.Type = "Unknown";
            commonHeader.Title = string.Empty;
            commonHeader.Comment = string.Empty;
            // The lists are cleared in place, so the header keeps empty Model, Serial and
            // Instrument lists whenever no usable INI header gets merged.
            commonHeader.Model.Clear();
            commonHeader.Serial.Clear();
            commonHeader.Instrument.Clear();

            // A missing file returns the reset header, whose Type stays "Unknown".
            if (!File.Exists(filePath))
            {
                return commonHeader;
            }

            // GetIniRootDir returns an empty string when any expected folder is missing;
            // Directory.GetFiles then throws on the empty path, and the catch below returns the
            // reset header.
            try
            {
                // HRP2の親ディレクトリから全INIファイルのパスを取得する
                var xIniFiles = Directory.GetFiles(GetIniRootDir(filePath)
                                                  , "*.ini"
                                                  , SearchOption.TopDirectoryOnly).ToList();

                if (xIniFiles.Count == 0)
                {
                    // INIファイルがない場合、ヘッダー情報を返す
                    return commonHeader;
                }
                else
                {
                    var iniCommonHeaders = new List<CommonHeader>();
                    foreach (var iniFilePath in xIniFiles)
                    {
                        // INIファイルフルパスからParserを生成する
                        var parser = Factory.createParser(iniFilePath, "000000000", "LR5000", true);
                        // INIファイルの解析を行う
                        var iniCommonHeader = parser.Parse();

                        // A parsed header counts only if it is non-null and its Type is not
                        // "Unknown" in any letter case, so a parser such as LR5000SeriesIni that
                        // resets Type and then rejects its file is filtered out here.
                        if (iniCommonHeader != null
                        && string.IsNullOrEmpty(iniCommonHeader.Type) == false
                        && iniCommonHeader.Type.ToUpper() != ("Unknown".ToUpper()))
                        {
                            iniCommonHeaders.Add(iniCommonHeader);
                        }
                    }

                    if (iniCommonHeaders.Count == 0)
                    {
                        // 全INIファイルの解析失敗のため、ヘッダー情報を返す
                        return commonHeader;
                    }

                    // INIファイルの情報を組み合わせてHRP2のヘッダー情報を上書きする
                    GetCombinedIniCommonHeader(commonHeader, iniCommonHeaders);
                }
            }
            catch (Exception)
            {
                // Any exception, from listing the folder to merging, ends parsing and returns the
                // header in whatever state it had reached.
                return commonHeader;
            }

            return commonHeader;
        }

        /// <summary>
        /// HRP2File(保存データelement)の親ディレクトリからINIファイル格納のルートディレクトリを取得する
        /// </summary>
        /// <param name="hrp2FilePath">HRP2Fileのフルパス</param>
        /// <returns>INIファイル格納のルートディレクトリ</returns>
        private string GetIniRootDir(string hrp2FilePath)
        {
            if (!File.Exists(hrp2FilePath))
            {
                return string.Empty;
            }

            string hrp2RootDir = Path.GetDirectoryName(hrp2FilePath);
            if (!Directory.Exists(hrp2RootDir))
            {
                return string.Empty;
            }

            // HRP2Fileの拡張子を除くファイル名を取得する
            string xHrp2FileNameWithoutEx = Path.GetFileNameWithoutExtension(hrp2FilePath);

            // INIファイル格納のルートディレクトリを生成する
            var iniRootDirPath = Path.Combine(hrp2RootDir, xHrp2FileNameWithoutEx);
            if (!Directory.Exists(iniRootDirPath))
            {
                return string.Empty;
            }

            // INIディレクトリパスを結合する
            var iniDirPath = Path.Combine(iniRootDirPath, "SET", "Module");
            if (!Directory.Exists(iniDirPath))
            {
                return string.Empty;
            }

            return iniDirPath;
        }

        /// <summary>
        /// 各INIファイルの情報を組み合わせて、HRP2のヘッダー情報を取得する
        /// </summary>
        /// <param name="commonHeader">共通ヘッダー</param>
        /// <param name="iniCommonHeaders">iniファイルの共通ヘッダー</param>
        private void GetCombinedIniCommonHeader(CommonHeader commonHeader, List<CommonHeader> iniCommonHeaders)
        {
            // Type is set first, so the result is marked as this series even when no INI supplies
            // a readable date.
            commonHeader.Type = "LR5000Series";
            // The two earliest-value trackers start at MaxValue and the latest-value tracker at
            // MinValue; one still at its sentinel afterwards means no INI supplied that value.
            DateTime combinedFirstDateTime = DateTime.MaxValue;
            DateTime combinedFirstEndDateTime = DateTime.MaxValue;
            DateTime combinedLastEndDateTime = DateTime.MinValue;
            List<string> combinedModel = new List<string>();
            List<string> combinedSerial = new List<string>();
            List<string> combinedInstrument = new List<string>();

            foreach (var iniFile in iniCommonHeaders)
            {
                DateTime firstDateTime = DateTime.MaxValue;
                DateTime firstEndDateTime = DateTime.MaxValue;
                DateTime lastEndDateTime = DateTime.MinValue;
                // Lists are appended without removing duplicates, so two INIs naming the same
                // model give that model twice.
                combinedModel.AddRange(iniFile.Model);
                combinedSerial.AddRange(iniFile.Serial);
                combinedInstrument.AddRange(iniFile.Instrument);

                // Datetime is parsed with the invariant culture; an INI whose Datetime is blank or
                // unparsable adds nothing to the start or to the span, even if its Comment holds
                // one.
                if (string.IsNullOrWhiteSpace(iniFile.Datetime) == false
                    && DateTime.TryParse(iniFile.Datetime, CultureInfo.InvariantCulture, DateTimeStyles.None, out firstDateTime))
                {
                    if (firstDateTime < combinedFirstDateTime)
                    {
                        combinedFirstDateTime = firstDateTime;
                    }

                    if (string.IsNullOrWhiteSpace(iniFile.Comment) == false)
                    {
                        // Expects a comment in the form written by LR5000SeriesIni, "yyyy/MM/dd
                        // HH:mm:ss - yyyy/MM/dd HH:mm:ss"; splitting on space and '-' gives date,
                        // time, date, time, so fields 0 and 1 form the first end and fields 2 and 3
                        // form the last end.
                        var aComments = iniFile.Comment.Split(new char[] { ' ', '-', '～' }, StringSplitOptions.RemoveEmptyEntries);
                        // The split also breaks at '～'. With exactly three parts, each end comes
                        // from a single part (0 and 2); fewer than three parts, or an end that
                        // does not parse, leaves this INI out of the span.
                        if (aComments != null && aComments.Count() >= 3
                           && DateTime.TryParse(aComments.Count() >= 4 ? aComments[0] + " " + aComments[1] : aComments[0], CultureInfo.InvariantCulture, DateTimeStyles.None, out firstEndDateTime)
                           && DateTime.TryParse(aComments.Count() >= 4 ? aComments[2] + " " + aComments[3] : aComments[2], CultureInfo.InvariantCulture, DateTimeStyles.None, out lastEndDateTime))
                        {
                            // The span takes the earliest first end and the latest last end, so
                            // INIs covering 10:00–12:00 and 11:00–15:00 on the same day combine to
                            // 10:00–15:00.
                            if (firstEndDateTime < combinedFirstEndDateTime)
                            {
                                combinedFirstEndDateTime = firstEndDateTime;
                            }

                            if (lastEndDateTime > combinedLastEndDateTime)
                            {
                                combinedLastEndDateTime = lastEndDateTime;
                            }
                        }
                    }
                }
            }

            // Time is left empty; the merged date and time are carried together in Datetime.
            commonHeader.Time = string.Empty;
            commonHeader.Model = combinedModel;
            commonHeader.Serial = combinedSerial;
            commonHeader.Instrument = combinedInstrument;
            // With no readable INI Datetime, the current local time is used, not the file time set
            // by the base parser.
            if (combinedFirstDateTime.Equals(DateTime.MaxValue))
            {
                commonHeader.Datetime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
            }
            else
            {
                commonHeader.Datetime = combinedFirstDateTime.ToString("yyyy-MM-dd HH:mm:ss");
            }

            // The span is written only when both ends were found, in the same "start - end" form
            // that is split above, so a merged Comment can be read back the same way.
            if (combinedFirstEndDateTime.Equals(DateTime.MaxValue)
                || combinedLastEndDateTime.Equals(DateTime.MinValue))
            {
                commonHeader.Comment = string.Empty;
            }
            else
            {
                commonHeader.Comment = string.Format("{0} - {1}"
                                                   , combinedFirstEndDateTime.ToString("yyyy/MM/dd HH:mm:ss")
                                                   , combinedLastEndDateTime.ToString("yyyy/MM/dd HH:mm:ss"));
            }
        }
    }
}
