/*
 * Reads one binary INI file of a module, checks it by fixed byte offsets and turns it into a
 * header, then refines the dates from daily data files. Parse accepts the file only if bytes 2–13
 * hold a model text starting with "LR50" and bytes 14–25 hold 9 to 12 digits. On either failure,
 * on a missing file or on an exception before that point, Type stays "Unknown". An accepted file
 * gets Type, Model, Serial and a Datetime taken from the calendar start stored at offset 68.
 * GetFirstEndDateTime then looks for one .bin file per calendar day in the folder holding SET,
 * named from the two number groups of the INI file name; on success Datetime becomes the earliest
 * recorded start and Comment the first-to-last span.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// LR5000 シリーズ ヘッダー情報パーサ
    /// </summary>
    public class LR5000SeriesIni : Parser
    {
        public LR5000SeriesIni(string file, string serial, string model)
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

            // iniファイルから情報を取得できない項目をリセットする
            commonHeader.Type = "Unknown";
            // Clearing rather than replacing keeps the lists empty on an early return, while
            // Datetime and Title keep the values from base.Parse.
            commonHeader.Model.Clear();
            commonHeader.Serial.Clear();
            commonHeader.Instrument.Clear();

            if (!File.Exists(filePath))
            {
                // iniファイルが存在しない場合、ヘッダー情報を返す
                return commonHeader;
            }
            
            // An exception anywhere below, such as a file too short for the offsets read, returns
            // the header with whatever fields were set so far; once the Type assignment has run,
            // that includes Type "LR5000Series".
            try
            {
                // INIファイル名からidBinとserialを取得
                // (INIファイル名から取得する)
                string idBin = GetBinId(filePath);
                // For a file named 123456789_001.ini, serial is "123456789" and idBin is "001"; a
                // name that does not match gives empty strings, so the daily files are then looked
                // up as D{dd}__.bin.
                string serial = GetSerialId(filePath);

                // INIファイルの読み込み
                var fs = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read);
                var reader = new BinaryReader(fs, Encoding.GetEncoding("shift_jis"));
                // The whole file is read into memory, and every offset below indexes this buffer.
                byte[] bufByte = reader.ReadBytes((int)fs.Length);
                reader.Close();
                fs.Close();

                // 偶数UInt16
                Int16 number = BitConverter.ToInt16(bufByte, 0);
                string note_1 = number.ToString();

                // 機種名
                string modelName = Encoding.GetEncoding("shift_jis").GetString(bufByte, 2, 12).Trim('\0');

                // A model that does not start with "LR50" is rejected with Type still "Unknown".
                if (modelName.StartsWith("LR50") == false)
                {
                    return commonHeader;
                }

                // 機器製造番号
                Int64 serialNumber = Convert.ToInt64(Encoding.ASCII.GetString(bufByte, 14, 12));
                // The serial text comes from the same 12 bytes decoded as text, so it keeps any
                // leading zeros, e.g. "000123456".
                string serialText = Encoding.GetEncoding("shift_jis").GetString(bufByte, 14, 12).Trim('\0');

                // After NUL trimming, the serial must be 9 to 12 digits; anything else is rejected
                // like a wrong model.
                if (Regex.IsMatch(serialText, @"^[0-9]{9,12}$") == false)
                {
                    return commonHeader;
                }

                // Ch版タイトル（２５文字）
                string title = Encoding.GetEncoding("shift_jis").GetString(bufByte, 26, 42).Trim('\0');

                // Calendar start time（S）
                DateTime calendar_start_datetime = ToDate(BitConverter.ToUInt32(bufByte, 68));

                // Calendar end time（S）
                DateTime calendar_end_datetime = ToDate(BitConverter.ToUInt32(bufByte, 72));

                // Calendar FORM
                UInt16 number_5 = BitConverter.ToUInt16(bufByte, 76);

                // From here the file counts as parsed: Instrument stays the empty list cleared
                // above, Title and Comment are emptied, and Datetime defaults to the calendar
                // start.
                commonHeader.Type = "LR5000Series";
                commonHeader.Model = new List<string> { modelName };
                commonHeader.Serial = new List<string> { serialText };
                commonHeader.Datetime = calendar_start_datetime.ToString("yyyy-MM-dd HH:mm:ss");
                commonHeader.Title = string.Empty;
                commonHeader.Comment = string.Empty;

                DateTime firstDataDateTime = DateTime.MaxValue;
                DateTime lastDataDateTime = DateTime.MinValue;
                // The data root comes only from the INI's own location, so an INI outside a
                // SET\Module layout keeps the calendar start and an empty Comment.
                if (GetFirstEndDateTime(calendar_start_datetime, calendar_end_datetime, serial, idBin, GetDataRootDir(filePath), out firstDataDateTime, out lastDataDateTime))
                {
                    // Datetime moves to the earliest recorded time, and Comment takes the "start -
                    // end" form that LR5000SeriesHrp2 splits again when merging.
                    commonHeader.Datetime = firstDataDateTime.ToString("yyyy-MM-dd HH:mm:ss");
                    commonHeader.Comment = string.Format("{0} - {1}"
                                                             , firstDataDateTime.ToString("yyyy/MM/dd HH:mm:ss")
                                                             , lastDataDateTime.ToString("yyyy/MM/dd HH:mm:ss"));
                }
            }
            catch
            {
                return commonHeader;
            }

            return commonHeader;
        }

        /// <summary>
        /// iniファイル名からIDを取得する
        /// </summary>
        /// <param name="iniFilePath">iniファイルフルパス</param>
        /// <returns>ID</returns>
        private string GetBinId(string iniFilePath)
        {
            // ファイル名だけ取得(拡張子を除く)
            string xFileNameWithoutExtension = Path.GetFileNameWithoutExtension(filePath);

            // 正規表現オブジェクト生成.
            var xRegEx = new Regex(@"^([0-9]{9,12})_([0-9]{3})$");

            // ファイル名をマッチング
            //   iniファイル名：{ID(9-12桁)}_{ID(3桁)}.ini
            var xMatch = xRegEx.Match(xFileNameWithoutExtension);

            if (!xMatch.Success || xMatch.Groups.Count < 3)
            {
                return string.Empty;
            }

            // Group 2 is the three-digit suffix, e.g. "001" from 123456789_001.
            return xMatch.Groups[2].ToString();
        }

        /// <summary>
        /// iniファイル名からシリアル番号を取得する
        /// </summary>
        /// <param name="iniFilePath">iniファイルフルパス</param>
        /// <returns>シリアル番号</returns>
        private string GetSerialId(string iniFilePath)
        {
            // ファイル名だけ取得(拡張子を除く)
            string xFileNameWithoutExtension = Path.GetFileNameWithoutExtension(filePath);

            // 正規表現オブジェクト生成.
            var xRegEx = new Regex(@"^([0-9]{9,12})_([0-9]{3})$");

            // ファイル名をマッチング
            //   iniファイル名：{ID(9-12桁)}_{ID(3桁)}.ini
            var xMatch = xRegEx.Match(xFileNameWithoutExtension);

            if (!xMatch.Success || xMatch.Groups.Count < 3)
            {
                return string.Empty;
            }

            // Group 1 is the 9 to 12 digit prefix, e.g. "123456789" from 123456789_001.
            return xMatch.Groups[1].ToString();
        }

        /// <summary>
        /// iniファイルから親ディレクトリのルートディレクトリを取得する
        /// </summary>
        /// <param name="iniFilePath">iniファイルフルパス</param>
        /// <returns>ルートディレクトリ、入力情報が無効の場合、空文字</returns>
        private string GetDataRootDir(string iniFilePath)
        {
            if (!File.Exists(iniFilePath))
            {
                return string.Empty;
            }

            // 親ディレクトリのパスを取得する
            string dataRootDir = string.Empty;
            string iniDir = Path.GetDirectoryName(iniFilePath);
            if (!Directory.Exists(iniDir))
            {
                return string.Empty;
            }
            else
            {
                // iniファイルのフォルダはModule
                if (Path.GetFileName(iniDir).ToUpper() != "Module".ToUpper())
                {
                    return string.Empty;
                }
            }

            string setDir = Path.GetDirectoryName(iniDir);
            if (!Directory.Exists(setDir))
            {
                return string.Empty;
            }
            else
            {
                // iniファイルの上のフォルダはSET
                if (Path.GetFileName(setDir).ToUpper() != "SET".ToUpper())
                {
                    return string.Empty;
                }
            }

            dataRootDir = Path.GetDirectoryName(setDir);
            if (!Directory.Exists(dataRootDir))
            {
                return string.Empty;
            }

            return dataRootDir;
        }


        /// <summary>
        /// 最初データーと最後データーの時間を取得する
        /// </summary>
        /// <param name="firstDate">calendar開始時間</param>
        /// <param name="lastDate">calendar終了時間</param>
        /// <param name="serial">シリアル番号</param>
        /// <param name="idBin">ID</param>
        /// <param name="dataRootDir">保存データのルートディレクトリ</param>
        /// <param name="firstDateTime">最初データーの時間</param>
        /// <param name="endDateTime">最後データーの時間</param>
        /// <returns>成功するか</returns>
        private bool GetFirstEndDateTime(DateTime firstDate, DateTime lastDate, string serial, string idBin, string dataRootDir, out DateTime firstDateTime, out DateTime endDateTime)
        {
            // Outputs start at sentinels so that the first daily file found replaces both; they
            // stay there if none is found.
            firstDateTime = DateTime.MaxValue;
            endDateTime = DateTime.MinValue;

            if (string.IsNullOrEmpty(dataRootDir) || !Directory.Exists(dataRootDir))
            {
                return false;
            }

            // Calendar dates from start to end, counting both ends, e.g. start 1 May 10:00 and end 3
            // May 09:00 gives 3 days, 1 May to 3 May.
            int calendarDays = (lastDate.Date - firstDate.Date).Days + 1;
            // An end date before the start date gives zero or fewer days and fails at once, e.g.
            // an end one day earlier gives -1 + 1 = 0.
            if (calendarDays < 1)
            {
                return false;
            }

            for (int day = 0; day < calendarDays; day++)
            {
                // AddDays keeps the start's time of day, but only its year, month and day go into
                // the path.
                DateTime iDate = firstDate.AddDays(day);
                string dateStr = string.Format("Y{0}_{1}", iDate.ToString("yyyy", CultureInfo.InvariantCulture), iDate.ToString("MM", CultureInfo.InvariantCulture));
                string fileName = string.Format("D{0}_{1}_{2}.bin", iDate.ToString("dd", CultureInfo.InvariantCulture), serial, idBin);

                // Each day maps to <root>\Y{yyyy}_{MM}\D{dd}_{serial}_{idBin}.bin, e.g. the 5th of
                // March with serial 123456789 and id 001 gives Y{yyyy}_03\D05_123456789_001.bin.
                string filePath = Path.Combine(dataRootDir, dateStr, fileName);
                // Days without a file are skipped, so gaps in recording do not fail the scan.
                if (File.Exists(filePath))
                {
                    var fs = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read);
                    var reader = new BinaryReader(fs);
                    // Only the first 24 bytes are read; a file shorter than 12 bytes makes the
                    // offset-8 read throw, and that exception reaches the catch in Parse.
                    byte[] fBufByte = reader.ReadBytes(24);
                    reader.Close();
                    fs.Close();

                    // Offset 4 holds the first record time and offset 8 the last, both in ToDate's
                    // seconds; across all days the earliest start and the latest end are kept.
                    UInt32 number_first = BitConverter.ToUInt32(fBufByte, 4);
                    DateTime first_datetime = ToDate(BitConverter.ToUInt32(fBufByte, 4));
                    if (first_datetime.Ticks < firstDateTime.Ticks)
                    {
                        firstDateTime = first_datetime;
                    }

                    UInt32 number_end = BitConverter.ToUInt32(fBufByte, 8);
                    DateTime end_datetime = ToDate(BitConverter.ToUInt32(fBufByte, 8));
                    if (end_datetime.Ticks > endDateTime.Ticks)
                    {
                        endDateTime = end_datetime;
                    }
                }
            }

            // False when no daily file was found, so Parse keeps the calendar start.
            if (firstDateTime.Equals(DateTime.MaxValue) || endDateTime.Equals(DateTime.MinValue))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Counts seconds forward from midnight at the start of the year 2000, e.g. 86400 gives 2
        /// January 2000 00:00; the result has an unspecified DateTimeKind.
        /// </summary>
        private DateTime ToDate(UInt32 seconds)
        {
            var baseDate = new DateTime(2000, 1, 1, 0, 0, 0);

            try
            {
                return baseDate.AddSeconds(seconds);
            }
            catch
            {
                return DateTime.MinValue;
            }
        }
    }
}
