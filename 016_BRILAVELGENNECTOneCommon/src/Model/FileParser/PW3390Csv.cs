/*
 * Reads the first lines of a PW3390-family CSV file to set a header's title, date and time.
 * ParseHeaders fills the private properties. Parse then copies them into the header only when no
 * error flag is set, adds a start-to-end comment when the times differ, and appends the flag as
 * the last Additional entry: empty on success, "Parse_Error" otherwise. Two layouts are
 * recognized: a waveform file whose first line names the maker and model, and a data file whose
 * first line starts with the Date and Time columns and contains Status. Any exception during
 * header reading becomes the error flag instead of being thrown.
 */
using System;
using System.IO;
using BRILAVEL.GENNECT.One.Common.Properties;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// PW3390 の CSV（波形データ、または Date,Time,Status... の測定データ）のパーサ。
    /// 読めない・その機種のファイルでない場合は Additional の最後に "Parse_Error" を入れます。
    /// </summary>
    public class PW3390Csv : Parser
    {
        /// <summary> 見出し行で探す機種名（"PW3390" など、機種の先頭6文字） </summary>
        private string ModelKeyword { get; }

        /// <summary> 手動保存のファイル名に含まれる文字列（"M3390" など） </summary>
        private string ManualSaveKeyword { get; }

        private string[] KeyHeader { get; set; }
        private string Title { get; set; }
        private string Date { get; set; }
        private string Time { get; set; }
        private string EndTime { get; set; }
        private string StartTime { get; set; }
        private string DeleteFlag { get; set; }

        public PW3390Csv(string file, string serial, string model)
            : base(file, serial, model)
        {
            StartTime = string.Empty;
            EndTime = string.Empty;
            DeleteFlag = string.Empty;
            // A model such as "PW3390-03" gives "PW3390"; a model of six characters or fewer is
            // used whole. A null model throws.
            ModelKeyword = model.Length > 6 ? model.Substring(0, 6) : model;
            // The first run of four digits is used, so "PW3390" gives "M3390". A model with no
            // four digits gives just "M".
            ManualSaveKeyword = "M" + System.Text.RegularExpressions.Regex.Match(model, @"\d{4}").Value;
        }

        public override CommonHeader Parse()
        {
            var header = base.Parse();
            // For a missing file, no flag is appended at all, not even the empty one.
            if (!File.Exists(filePath)) return header;

            using (var fs = new FileStream(filePath, FileMode.Open, FileAccess.Read))
            {
                ParseHeaders(fs);
            }

            // On error the header keeps the date, time and title set by the base parser.
            if (DeleteFlag == string.Empty)
            {
                header.Date = Date;
                header.Time = Time;
                header.Datetime = header.Date + " " + header.Time;
                header.Title = Title;
            }
            // Only the data layout sets both times, so waveform files never get this comment. For
            // start "S" and end "E" the comment is "S～E".
            if (StartTime != string.Empty && EndTime != string.Empty && StartTime != EndTime)
            {
                var comment = StartTime + "～" + EndTime;
                header.Additional.Add(comment);
                header.Comment = comment;
            }
            // 最後に削除フラグ（成功時は空文字）を入れます。
            header.Additional.Add(DeleteFlag);

            return header;
        }

        private void ParseHeaders(FileStream fs)
        {
            var reader = new StreamReader(fs);
            try
            {
                var line1 = reader.ReadLine();
                // An empty file gives a null first line, which throws here; the catch below turns
                // that into Parse_Error.
                var type = GetDelimiter(line1);
                var splitLine = line1.Split(type);
                if (line1.Contains("BRILAVEL") && line1.Contains(ModelKeyword))
                {
                    // 見出しの後の5行目が列名です。
                    for (var i = 0; i < 4; i++)
                    {
                        reader.ReadLine();
                    }
                    // After skipping four lines, this is the sixth line of the file; only its
                    // first column is checked for WAVE.
                    KeyHeader = reader.ReadLine().Split(type);

                    if (KeyHeader[0].Contains("WAVE"))
                    {
                        Title = Resources.Txt_Title_PW3390WaveData;
                    }
                    else
                    {
                        DeleteFlag = "Parse_Error";
                        return;
                    }

                    // 波形データには日時が無いため、読み込んだ日時を使います。
                    Date = DateTime.Now.ToString("yyyy-MM-dd");
                    // The reading time is used, so parsing the same waveform file twice can give
                    // different date-times.
                    Time = DateTime.Now.ToString("HH:mm:ss");
                }
                else if (splitLine[0] == "Date" && splitLine[1] == "Time" && line1.Contains("Status"))
                {
                    // The first data row supplies the start date and time. Its date keeps its
                    // slashes in StartTime but uses dashes in Date, so "a/b/c" becomes "a-b-c".
                    var splitLine2 = reader.ReadLine().Split(type);

                    Date = splitLine2[0].Replace('/', '-');
                    Time = splitLine2[1];
                    StartTime = splitLine2[0] + ' ' + Time;
                    // This joins the second and third date parts, so "y/mm/dd" gives "mmdd". A
                    // date with fewer than three slash-separated parts throws and becomes
                    // Parse_Error.
                    var dateCheck = splitLine2[0].Split('/')[1] + splitLine2[0].Split('/')[2];

                    using (var reverse = new ReverseTextReader(fs))
                    {
                        var endTimeLine = reverse.ReadLine();
                        // EndTime is the first two columns of the first line returned by
                        // ReverseTextReader. A line with fewer than two columns throws and becomes
                        // Parse_Error.
                        EndTime = endTimeLine.Split(type)[0] + ' ' + endTimeLine.Split(type)[1];
                    }

                    // The manual-save name is checked first, so a file name that contains both
                    // keywords gets the manual-save title.
                    if (Path.GetFileName(filePath).Contains(ManualSaveKeyword))
                    {
                        Title = Resources.Txt_Title_ManualSaveData;
                    }
                    else if (Path.GetFileName(filePath).Contains(dateCheck))
                    {
                        Title = Resources.Txt_Title_AutoSaveData;
                    }
                    else
                    {
                        Title = Resources.Txt_Title_MeasurementData;
                    }
                }
                else
                {
                    DeleteFlag = "Parse_Error";
                }
            }
            catch
            {
                DeleteFlag = "Parse_Error";
            }
            finally
            {
                reader.Close();
            }
        }

        private char GetDelimiter(string line1)
        {
            // A semicolon is chosen only when it outnumbers commas, so a tie, including a line
            // with neither, gives a comma. For example, "a;b;c,d" has 2 semicolons and 1 comma, so
            // ';' is used.
            return CountDelimiter(line1, ',') < CountDelimiter(line1, ';') ? ';' : ',';
        }

        private int CountDelimiter(string line1, char delimiter)
        {
            // The count is the length lost by removing the character: "a,b,c" drops from 5 to 3
            // characters, giving 2.
            return line1.Length - line1.Replace(delimiter.ToString(), string.Empty).Length;
        }
    }
}
