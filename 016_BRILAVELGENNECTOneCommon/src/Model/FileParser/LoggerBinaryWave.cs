/*
 * Reads a logger binary wave file in 512-byte blocks to find the trigger time and the recorded
 * time span, then turns them into header date, time, title and comment. Parse opens the stream
 * held in fs, and ParseHeaders reads the first block. getHwHeader may seek to a REC_HEADER block
 * listed in a section table, and parseHwHeader gives the record count and trigger time. Each later
 * block tagged HW-001 sets the start and end. Fields are text in 12-character columns, and any
 * exception sets DeleteFlag to "Parse_Error", which is passed on in Additional.
 */
using System;
using System.Text.RegularExpressions;
using System.IO;
using BRILAVEL.GENNECT.One.Common.Utilities;
using System.Text;
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// ロガーバイナリwaveファイルをパースします
    /// </summary>
    public class LoggerBinaryWave : Parser
    {
        #region メンバ(プロパティ)

        /// <summary>
        /// 解析対象ファイルのストリームです
        /// </summary>
        private FileStream fs;

        /// <summary>
        /// 削除フラグを取得、設定します
        /// </summary>
        private string DeleteFlag { get; set; }

        /// <summary>
        /// タイプを取得、設定します
        /// </summary>
        private string modelKeyword { get; set; }

        /// <summary>
        /// サンプリング取得間隔辞書を取得、設定します.
        /// </summary>
        protected Dictionary<string, string> INTERVALS = new Dictionary<string, string>{
            { "1ms","0.001"},
            { "2ms","0.002"},
            { "5ms","0.005"},
            { "10ms",  "0.01"},
            { "20ms",  "0.02"},
            { "50ms",  "0.05"},
            {"100ms",   "0.1"},
            {"200ms",   "0.2"},
            { "500ms",   "0.5" },
            { "1s", "1"},
            { "2s", "2"},
            { "5s", "5"},
            {"10s", "10" },
            {"20s", "20" },
            {"30s", "30" },
            {"1min", "60" },
            {"100s", "100"},
            {"2min", "120"},
            {"5min", "300"},
            {"10min", "600"},
            {"20min", "1200"},
            {"30min", "1800"},
            {"1hour", "3600"},
            {"1h", "3600"}
        };

        /// <summary>
        /// トリガー発生時刻を取得、設定します
        /// </summary>
        private DateTime triggerDatetime = System.DateTime.Now;

        /// <summary>
        /// 記録開始時刻を取得、設定します
        /// </summary>
        private DateTime startDatetime = System.DateTime.Now;

        /// <summary>
        /// 記録終了時刻を取得、設定します
        /// </summary>
        private DateTime endDatetime = System.DateTime.Now;

        #endregion

        #region コンストラクタ/デストラクタ

        /// <summary>
        /// コンストラクタです。
        /// </summary>
        /// <param name="file">対象ファイル</param>
        public LoggerBinaryWave(string file, string serial, string model)
            : base(file, serial, model)
        {
            // Empty means success; the only other value ever written is "Parse_Error".
            this.DeleteFlag = string.Empty;
            // The first run of four digits in the model becomes the keyword searched for in the
            // first block. For example, "LR8410" gives "8410".
            Match m = Regex.Match(this.model, "\\d{4}");
            modelKeyword = m.Value;
            // Every LR840x model uses the keyword "8400", so "LR8402" is checked for "8400", not
            // "8402".
            if (this.model.StartsWith("LR840")) { modelKeyword = "8400"; }

        }

        #endregion

        #region メソッド

        /// <summary>
        ///バイナリ波形ファイルのヘッダ情報を解析します。
        /// </summary>
        /// <returns>シリアルコード、Model、タイトル、日付、時刻を含むParse結果</returns>
        public override CommonHeader Parse()
        {
            // The base result is built first, so a missing file still returns the base fields.
            CommonHeader result = base.Parse();

            //ファイルが存在しない場合アップロード対象から外す
            if (!System.IO.File.Exists(this.filePath)) { return result; }

            string Title;

            // The stream goes in the field so ParseHeaders and getHwHeader share one read
            // position. It is disposed when this block ends, so those helpers must run only inside
            // it.
            using (this.fs = new FileStream(this.filePath, FileMode.Open, FileAccess.Read))
            {
                ParseHeaders();
            }

            // startDatetime and endDatetime keep their construction-time value, DateTime.Now, if
            // no HW-001 block was parsed. A failed parse therefore still yields a title built from
            // the current time.
            Title = startDatetime.ToString("yyyy/MM/dd HH:mm:ss") + "～" + endDatetime.ToString("yyyy/MM/dd HH:mm:ss");

            result.Date = startDatetime.ToString("yyyy/MM/dd");
            result.Time = startDatetime.ToString("HH:mm:ss");
            result.Datetime = result.Date + " " + result.Time;
            result.Title = Resources.Txt_Title_LoggerBinary;
            // Additional receives the time-span text first and the delete flag second; the flag is
            // empty on success.
            result.Additional.Add(Title);
            result.Additional.Add(this.DeleteFlag);
            result.Comment = Title;

            return result;
        }

        /// <summary>
        /// ロガーバイナリ波形ファイルがすべて同じ書式で表記される契約で動いているので、バイナリウェーブファイルのファイルタイプによって分岐する必要はない（201503呼応）
        /// </summary>
        private void ParseHeaders()
        {
            try
            {
                // ASCII decoding maps one byte to one char, so string offsets equal byte offsets
                // within each 512-byte block.
                byte[] buf = new byte[512];
                fs.Read(buf, 0, 512);

                string serialHider = Encoding.ASCII.GetString(buf);
                string hwHeader = getHwHeader(serialHider);
                // The record count includes the first block.
                int records = parseHwHeader(hwHeader);

                // The loop starts at 1, so records minus one further blocks are read. For example,
                // records = 3 reads two more.
                for (int record = 1; record < records; record++)
                {
                    fs.Read(buf, 0, 512);

                    //2行目：HW-001
                    serialHider = Encoding.ASCII.GetString(buf);
                    /// <summary>
                    /// Column 0 of each block is its tag. Only HW-001 blocks change the times, and
                    /// a later one overwrites an earlier one.
                    /// </summary>
                    string content = pickContent(serialHider, 0, 1);
                    if (content == "HW-001")
                    {
                        parseHw001Header(serialHider);
                    }
                }
            }
            catch
            {
                // Bad numbers, short text, unknown interval keys and unparsable dates all end
                // here. Fields keep whatever was set before the failure.
                this.DeleteFlag = "Parse_Error";  //例外が出たらDeleteFlagにParse_Errorを格納
            }
        }

        /// <summary>
        /// Binaryファイルのシリアルナンバーと記録開始時刻を秘匿している14列分の文字｛｛HIOKIWV  ｝OIKIWV  CC OfsRec 2801 T02-17-03 10:21:50 0001 0012｝｝をヘッダーとして取り出す。
        /// そのバッファの文字を走査し、REC_HEADERセクションに記述された実際のヘッダーデータのバッファ配置場所（512バイト）を特定し、そのデータを入力する。
        /// </summary>
        /// <param name="initialHeader">記録開始時刻を秘匿するヘッダ情報</param>
        /// <returns>ヘッダ情報</returns>
        private string getHwHeader(string initialHeader)
        {
            // 非対応モデルはファイルの 512bytes 目にモデルコードが無い
            if (!initialHeader.Contains(this.modelKeyword))
            {
                // The model keyword was not found in the first block. The flag is set, but parsing
                // goes on with that block.
                this.DeleteFlag = "Parse_Error";
                return initialHeader;
            }

            // magic number (20150720呼応。ファイルヘッダの先頭数パーセントの範囲にシリアルナンバー、モデル、マジックナンバーの記録があれば検索を省略する)
            if (initialHeader.Substring(0, 8).Trim('\0') == "HIOKIWV")//__BRILAVEL_MAGIC
            {
                byte[] buf = new byte[512];
                // The section count is hex in chars 88–91. Table entries start at char 96 and are
                // 48 chars wide: a 16-char name, then a 16-char hex address. For i = 1, the name
                // is at 144 and the address at 160.
                int sections = int.Parse(initialHeader.Substring(88, 4).Trim('\0'), System.Globalization.NumberStyles.HexNumber);

                string key;
                // If no entry is named REC_HEADER, the address stays 0 and the seek rereads the
                // first block.
                int rec_header_address = 0;
                for (int i = 0; i < sections; i++)
                {
                    key = initialHeader.Substring(96 + (48 * i), 16).Trim('\0');
                    if (key == "REC_HEADER")
                    {
                        rec_header_address = int.Parse(initialHeader.Substring(112 + (48 * i), 16).Trim('\0'), System.Globalization.NumberStyles.HexNumber);
                        break;
                    }
                }
                // The seek moves the shared stream. The later 512-byte reads in ParseHeaders
                // therefore continue after the REC_HEADER block, not after the first block.
                fs.Seek(rec_header_address, SeekOrigin.Begin);
                fs.Read(buf, 0, 512);

                return Encoding.ASCII.GetString(buf);
            }

            // シリアルナンバー, 短縮記載モデル文字列, ロガーマジックナンバーが含まれていれば有効、body へ進む
            return initialHeader;
        }

        /// <summary>
        /// Binaryファイルのwaveヘッダを解析し、トリガー情報を格納してレコード数を返します。
        /// </summary>
        /// <param name="buf">先頭行に記された２重マジックワードを１２列単位に分割した文字列配列</param>
        /// <returns>レコード数</returns>
        private int parseHwHeader(string buf)
        {
            //サンプルの先頭バッファ文字列「HIOKIWV  8510-CB007 LR8402 REC0000000300136 T02-17-27 12:19:58 0001 0012」

            // Number of records 13バイト目から24バイト目の文字列であるレコード数を抽出
            int records = int.Parse(buf.Substring(12, 12).Trim('\0'));

            // Date, Time (7 => T + Date separate by -, 8 => Time)
            string trg_date = "20" + pickContent(buf, 7, 1).Replace("-", "/");                           //20150720 レコードヘッダ要素9番目「Date」を２０からはじまる日付フォーマットに変更。
            // Column 7 supplies the date, with '-' changed to '/' and "20" put in front, and
            // column 8 supplies the time. For example, "15-07-20" and "12:19:58" give "2015/07/20
            // 12:19:58".
            string trg_time = pickContent(buf, 8, 1);
            string trg_datetime = trg_date + " " + trg_time;
            // DateTime.Parse uses the current culture; text it cannot read throws, and
            // ParseHeaders catches it.
            triggerDatetime = DateTime.Parse(trg_date + " " + trg_time);

            // The count comes from chars 12–23, parsed as a decimal number.
            return records;
        }

        /// <summary>
        /// レコードヘッダ中の Header info 2番目の HW-001 の行を、内蔵記録波形ファイルのレコードヘッダ情報として解析します。
        /// </summary>
        /// <param name="buf">HW-001受け取ったバッファ</param>
        private void parseHw001Header(string buf)
        {
            //サンプルの先頭バッファ文字列「HIOKIWV  8510-CB007 LR8402 REC0000000300136 T02-17-27 12:19:58 0001 0012」

            /*
			 * [1]:f = sampling rate(sec) (index: [0]0.001[1]0.002[2]0.005[3]0.01 [4]0.02 [5]0.05 [6]0.1 [7]0.2 [8]0.5 [9]1 [10]2 [11]5 [12]10 [13]20 [14]30 [15]60 [16]100 [17]120 [18]300 [19]600 [20]1200 [21]1800 [22]3600)
			 * [2]:p = period (cycle)
			 * [3]:l = (length of data at a recording)
			 * [4]:t = start
			 * [5]:b = Blank
			 * [6]:i = Initial
			 */

            // get freq
            string freq = INTERVALS[pickContent(buf, 2, 1)];

            // get duration length
            int len_in_duration = int.Parse(pickContent(buf, 6, 1));

            // duration start
            int dur_start = len_in_duration;

            // duration end
            int dur_end = dur_start + int.Parse(pickContent(buf, 3, 1)) - 1;

            // The interval comes from INTERVALS via the text in column 2. Start = trigger + column
            // 6 × interval; end = trigger + (column 6 + column 3 − 1) × interval. For example,
            // "100ms" (0.1), column 6 = 50 and column 3 = 1000 give a start of trigger+5 s and an
            // end of trigger+104.9 s. InvariantCulture makes "0.1" parse with a dot in any locale.
            // An interval text not in the table throws KeyNotFoundException.
            startDatetime = triggerDatetime.AddSeconds(dur_start * double.Parse(freq, System.Globalization.CultureInfo.InvariantCulture));
            endDatetime = triggerDatetime.AddSeconds(dur_end * double.Parse(freq, System.Globalization.CultureInfo.InvariantCulture));
        }

        /// <summary>
        /// 指定したバッファの、指定した項目位置（index）から、指定した項目数(len)の文字列の前後のNUL文字を取り除いて返却します。
        /// </summary>
        /// <param name="buf">対象文字列</param>
        /// <param name="index">0始まりの項目位置（1項目12文字）</param>
        /// <param name="len">抽出する項目数</param>
        /// <returns>抽出した文字列</returns>
        private string pickContent(string buf, int index, int len)
        {
            // Column index 2 covers chars 24–35. Substring throws if the text is shorter than the
            // requested columns.
            int start = index * 12; //index 番目の start 位置
            int length = len * 12;
            // Only NUL characters are trimmed; spaces inside or around a field stay.
            return buf.Substring(start, length).Trim('\0');
        }
        #endregion
    }
}
