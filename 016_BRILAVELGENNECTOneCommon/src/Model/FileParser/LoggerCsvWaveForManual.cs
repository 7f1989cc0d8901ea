using System;
using System.IO;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// ロガーCSV波形(Manual)ファイルをパースします
    /// </summary>
    public class LoggerCsvWaveForManual : Parser
    {
        #region メンバ(プロパティ)

        /// <summary>
        /// 解析対象ファイルのストリームです
        /// </summary>
        private FileStream fs;

        /// <summary>
        /// 日付を取得、設定します
        /// </summary>
        private string Date { get; set; }

        /// <summary>
        /// 時間を取得、設定します
        /// </summary>
        private string Time { get; set; }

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
        public LoggerCsvWaveForManual(string file, string serial, string model)
            : base(file, serial, model)
        {
            // Empty means success; "Parse_Error" marks a failure.
            this.DeleteFlag = string.Empty;
        }

        #endregion

        #region メソッド

        /// <summary>
        /// ロガーテキスト波形（Manual）ファイルのヘッダ情報を解析します。
        /// </summary>
        /// <returns>シリアルコード、Model、タイトル、日付、時刻を含むParse結果</returns>
        public override CommonHeader Parse()
        {
           CommonHeader result = base.Parse();

            //ファイルが存在しない場合アップロード対象から外す
            if (!System.IO.File.Exists(this.filePath)) { return result; }

            // fs is shared with ParseHeaders. The StreamReader closed in its finally block also
            // closes this stream.
            using (this.fs = new FileStream(this.filePath, FileMode.Open, FileAccess.Read))
            {
                this.ParseHeaders();
                // Returning early skips the date and time, so the caller gets the base result plus
                // the flag.
                if (this.DeleteFlag == "Parse_Error")
                {
                    result.Additional.Add(this.DeleteFlag);
                    return result;
                }
            }

            result.Date = this.Date;
            result.Time = RemoveMilisecond(this.Time);
            result.Title = BRILAVEL.GENNECT.One.Common.Properties.Resources.Txt_Title_LoggerText;
            result.Additional.Add(this.DeleteFlag);

            return result;
        }

        /// <summary>
        /// テキスト波形ファイルのヘッダを解析し、アップロードに必要な情報を格納します。
        /// </summary>
        private void ParseHeaders()
        {
            StreamReader sr = new StreamReader(fs);

            try
            {
                string trigtime = "";
                //1行

                String name = sr.ReadLine();

                //2行

                String because = sr.ReadLine();
                //3行
                var trigi = sr.ReadLine();

                // The fourth line's first field, uppercased, must contain "CH". A file shorter
                // than four lines gives a null line, which throws and is caught as a parse error.
                if (!(sr.ReadLine().Split(',')[0].ToUpper().Contains("CH")))
                {
                    this.DeleteFlag = "Parse_Error";
                    return;
                }
                string[] programmer = trigi.Split(',');
                


                // If the third line's second field is empty, the time is taken from the third
                // field. If the second field is non-empty and there are fewer than three fields,
                // it is taken from the second. Anything else is a parse error. A line with a
                // single field throws on programmer[1] and is caught.
                if (programmer[1] == "")
                {
                    trigtime = programmer[2];
                }
                else if (programmer.Length < 3)
                {
                    trigtime = programmer[1];
                }
                else
                {
                    this.DeleteFlag = "Parse_Error";
                    return;
                }

                // GetTrigTime can still set the flag if the value is not quoted.
                GetTrigTime(trigtime);
                return;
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
        private void GetTrigTime(string trigTime)
        {
            // Only values starting with a double quote are accepted. Single and double quotes are
            // removed and "20" is put in front. For example, "'15-07-20 12:34:56.78" becomes
            // "2015-07-20 12:34:56.78", with Date "2015-07-20" and Time "12:34:56.78". A value
            // with no space throws and is caught by ParseHeaders.
            if (trigTime.StartsWith("\"")) //先頭が"記号の場合
            {
                string swap = trigTime.Replace("'", "");
                string date_time = "20" + swap.Replace("\"", "");
                this.Date = date_time.Split(' ')[0];
                this.Time = date_time.Split(' ')[1];

            }
            else          //"　記号が見つからない時はParse_error
            {
                this.DeleteFlag = "Parse_Error";
            }
        }

        /// <summary>
        /// ミリ秒を除くフルの日付時間を、画面などで使用しやすいフォーマットに変換します。
        /// </summary>
        /// <param name="time">hh:mm:ss.123 フォーマットの日時文字列</param>
        /// <returns>hh:mm:ss フォーマットの日時文字列</returns>
        private string RemoveMilisecond(string time)
        {
            //デフォルト値
            string result = time;

            // "12:34:56.78" becomes "12:34:56". Null, empty or dot-free values come back
            // unchanged.
            if (!string.IsNullOrEmpty(result) && result.Contains("."))
            {
                result = result.Split('.')[0];
            }
            return result;
        }

        #endregion
    }
}
