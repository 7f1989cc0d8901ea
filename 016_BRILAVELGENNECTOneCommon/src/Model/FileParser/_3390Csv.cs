using System;
using System.Linq;
using System.IO;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// 3390 CSVファイルをパースします
    /// </summary>       
    public class _3390Csv : Parser
    {
        #region メンバ(プロパティ)

        /// <summary>
        /// キー行を取得、設定します
        /// </summary>
        private string[] KeyHeader { get; set; }

        /// <summary>
        /// タイトルを取得、設定します
        /// </summary>
        private string Title { get; set; }

        /// <summary>
        /// 日付を取得、設定します
        /// </summary>
        private string Date { get; set; }

        /// <summary>
        /// 時間を取得、設定します
        /// </summary>
        private string Time { get; set; }

        /// <summary>
        /// 記録終了時点を取得、設定します
        /// </summary>
        private string EndTime { get; set; }

        /// <summary>
        /// 記録開始時点を取得、設定します
        /// </summary>
        private string StartTime { get; set; }

        /// <summary>
        /// 削除フラグを取得、設定します
        /// </summary>
        private string DeleteFlag { get; set; }

        #endregion

        #region コンストラクタ/デストラクタ

        /// <summary>
        /// コンストラクタです。
        /// </summary>
        /// <param name="file">対象ファイル</param>
        public _3390Csv(string file, string serial, string model)
            : base(file, serial, model)
        {
            // Empty means "not read"; Parse skips the range comment when EndTime is empty.
            this.StartTime = string.Empty;
            this.EndTime = string.Empty;
            this.DeleteFlag = string.Empty;
        }

        #endregion

        #region メソッド

        /// <summary>
        /// Csvファイルのヘッダ情報を解析します。
        /// </summary>
        /// <returns>シリアルコード、Model、タイトル、日付、時刻を含むParse結果</returns>
        public override CommonHeader Parse()
        {
            CommonHeader result = base.Parse();

            //ファイルが存在しない場合アップロード対象から外す
            if (!System.IO.File.Exists(this.filePath)) { return result; }

            // The same stream is later read backwards by ReverseTextReader inside ParseHeaders.
            using (System.IO.FileStream fs = new System.IO.FileStream(this.filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read))
            {
               this.ParseHeaders(fs);

            }

            result.Date = this.Date;
            result.Time = this.Time;
            // Datetime is set only on success, while Date and Time are copied even after an error
            // and may be null or partly filled.
            if (this.DeleteFlag == string.Empty)
            {
                result.Datetime = result.Date + " " + result.Time;
            }
            result.Title = this.Title;

            // The comment appears only when an end was read and differs from the start. A file
            // with a single data row has equal start and end, so it gets no comment.
            if ((this.StartTime != this.EndTime) && (this.EndTime != string.Empty))
            {
                string comment = this.StartTime + "～" + this.EndTime;
                result.Additional.Add(comment);
                result.Comment = comment;
            }
            // The flag is always the last entry of Additional, which therefore holds one or two
            // items.
            result.Additional.Add( this.DeleteFlag);

            return result;
        }

        /// <summary>
        /// Csvファイルのヘッダを解析し、アップロードに必要な情報を格納します。
        /// </summary>
        /// <param name="fs">csvファイルのストリーム</param>
        private void ParseHeaders(System.IO.FileStream fs)
        {
            System.IO.StreamReader sr = new System.IO.StreamReader(fs);

            try
            {
                // The first line chooses between two layouts: a header beginning "BRILAVEL 3390…"
                // or a column row starting Date,Time that also contains Status.
                string line1 = sr.ReadLine();  //Csvファイルは最初は"BRILAVEL 3390 for Windows V1.33     "でうつる     
                // The delimiter is chosen before the layout check and is used by both layouts.
                char delimiter = GetDelimiter(line1);
                string[] checkStr = line1.Split(delimiter);

                // Split(' ')[1] throws on a first line with no space; the exception is caught as a
                // parse error.
                if ((line1.Split(' ')[0] == "BRILAVEL") && (line1.Split(' ')[1].StartsWith("3390")))
                {
                    string line2 = sr.ReadLine();
                    string line3 = sr.ReadLine();
                    sr.ReadLine();
                    string line5 = sr.ReadLine();
                    this.KeyHeader = line5.Split(delimiter);

                    if (this.KeyHeader[0].Contains("WAVE"))                   
                    {
                        this.Title = Resources.Txt_Title_PW3390WaveData;
                    }
                    else
                    {
                        this.DeleteFlag = "Parse_Error";
                        return;
                    }
                    // The wave layout has no timestamps, so the current local date and time are
                    // used.
                    this.Date = System.DateTime.Now.ToString("yyyy-MM-dd");      //ウエーブデータには日時がないので現在の日時を流し込み。
                    this.Time = System.DateTime.Now.ToString("HH:mm:ss");
                    return;
                }
                                   
                else if ((checkStr[0] == "Date") && (checkStr[1] == "Time") && (line1.Contains("Status")))
                {
                    // The first data row gives the start. Date swaps '/' for '-', while StartTime
                    // keeps the raw text. For example, "2015/07/20" gives Date "2015-07-20".
                    string[] tmpStr = sr.ReadLine().Split(delimiter);  //２行目の時刻情報だけ別の配列に入れる
                    this.Date = tmpStr[0].Replace('/', '-');
                    this.Time = tmpStr[1];
                    this.StartTime = tmpStr[0] + " " + this.Time;  //記録開始時点をStartTimeに格納する

                    // This takes month and day from the first row, so "2015/07/20" gives "0720". A
                    // file name containing that text is taken as an auto-save file.
                    var test2 = tmpStr[0].Split('/')[1] + tmpStr[0].Split('/')[2];
                    // The line ReverseTextReader returns first is taken as the last record, and
                    // its first two fields form EndTime.
                    using (ReverseTextReader reader = new ReverseTextReader(fs))　//リバースリーダーによるbuf内の後ろから読み込み
                    {
                        string line = reader.ReadLine();
                        this.EndTime = line.Split(delimiter)[0] + " " + line.Split(delimiter)[1];  //記録終了時点をEndTimeに格納する
                    }

                    // The file-name checks run in order: "M3390" is tested before the date match,
                    // so a name containing both counts as a manual save.
                    if (Path.GetFileName(this.filePath).Contains("M3390"))
                    {      //3390Gennectインターフェース「保存」の場合、ファイル名にM3390がふくまれている                                  
                        this.Title = Resources.Txt_Title_ManualSaveData;         //「手動保存データ」のフレーズをTitleに格納                         
                    }
                    else if (Path.GetFileName(this.filePath).Contains(test2))
                    {         //ファイル名が記録開始時刻と合致していた場合、Gennect上の「自動保存」によって保存されたファイルである為その旨をTitleに格納。
                        this.Title = Resources.Txt_Title_AutoSaveData;
                    }
                    else
                    {
                        this.Title = Resources.Txt_Title_MeasurementData;        //上記二つ以外の場合「記録開始データ」として判断しTitleに格納。
                    }
                    return;
                }
                else
                {
                    this.DeleteFlag = "Parse_Error";
                    return;
                }
            }
            catch
            {
                this.DeleteFlag = "Parse_Error";   //例外が出たらDeleteFlagにParse_Errorを格納
            }
            finally
            {
                sr.Close();
            }
        }

        #region Helper Method

        /// <summary>
        /// １行目の文字列の内容から,区切り文字を見つける
        /// </summary>
        /// <param name="line1"></param>
        private char GetDelimiter(string line1)
        {
            // The initial 'c' is always overwritten below.
            char delimiter = 'c';

            //カンマで区切った時の列数//セミコロンで区切った時の列数
            int CommaCount = CountDelimiter(line1, ',');
            int SemicolonCount = CountDelimiter(line1, ';');

            //どっちの列数が少ない？
            if (CommaCount < SemicolonCount)
            {
                //セミコロンが区切り文字
                delimiter = ';';
            }
            else
            {
                //カンマが区切り文字
                delimiter = ',';
            }

            return delimiter;
        }

        /// <summary>
        /// 対象文字列の区切り文字を数える
        /// </summary>
        /// <param name="line1"></param>
        /// <param name="delimiter"></param>
        private int CountDelimiter(string line1, char delimiter)
        {
            // The count is the length lost by removing the character. "a,b,c" is 5 characters long
            // and 3 without commas, so it has 2.
            return (line1.Length - line1.Replace(delimiter.ToString(), string.Empty).Length);
        }

        #endregion

        #endregion
    }
}
