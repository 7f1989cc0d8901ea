using System;
using System.IO;
using System.Linq;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    public class LoggerTextWaveForManual : Parser
    {
        /// <summary>
        /// Opened by Parse for the length of its using block; ParseHeaders reads it through a
        /// StreamReader.
        /// </summary>
        private FileStream fs;
        private string Model { get; set; }
        private string Date { get; set; }
        private string Time { get; set; }
        /// <summary>
        /// True only when GetDelimiter picks a space; reset at the start of each ParseHeaders call.
        /// </summary>
        private bool IsSpace { get; set; }
        /// <summary>
        /// Empty on success and "Parse_Error" on failure; it is appended as the last entry of
        /// Additional.
        /// </summary>
        private string DeleteFlag { get; set; }

        public LoggerTextWaveForManual(string file, string serial, string model) : base(file, serial, model)
        {
            Model = model;
            DeleteFlag = string.Empty;
        }

        public override CommonHeader Parse()
        {
            CommonHeader header = base.Parse();
            if (!File.Exists(filePath))
            {
                return header;
            }

            using (this.fs = new FileStream(filePath, FileMode.Open, FileAccess.Read))
            {
                this.ParseHeaders();
            }

            // Date or Time stays null when parsing failed before the extractor assigned it.
            header.Date = Date;
            header.Time = Time;
            header.Title = Resources.Txt_Title_LoggerText;
            header.Additional.Add(DeleteFlag);

            return header;
        }

        private void ParseHeaders()
        {
            // Closing this reader in finally also closes fs, before the using block in Parse ends.
            var sr = new StreamReader(fs);
            try
            {
                IsSpace = false;
                string line1 = sr.ReadLine();
                char delimiter = GetDelimiter(line1);
                sr.ReadLine();
                string line3 = sr.ReadLine();
                // A file with fewer than three lines leaves line3 null, and the exception from
                // Split is caught below as Parse_Error.
                string[] values3 = line3.Split(delimiter);

                // LR8410, LR8430 and LR8450 files put one more field ahead of the date in
                // space-delimited output, so they need their own column offsets.
                if (Model.StartsWith("LR8450") || Model.StartsWith("LR8410") || Model.StartsWith("LR8430"))
                {
                    GetDateTimeLR8450(values3);
                }
                else
                {
                    GetDateTimeLR8450Other(values3);
                }

            }
            catch
            {
                DeleteFlag = "Parse_Error";
            }
            finally
            {
                sr.Close();
            }
        }

        /// <summary>
        /// LR8415/8421/8422/8425/8926/8927
        /// </summary>
        /// <param name="values"></param>
        private void GetDateTimeLR8450Other(string[] values)
        {
            // In space-split rows, an empty field 1 marks a trend row, with the date in field 2
            // and the time in field 3. Otherwise a row of at most three fields is a snapshot, with
            // the date in field 1 and the time in field 2. Any longer row is a parse error.
            if (IsSpace)
            {
                if (values[1] == "")
                {
                    // For Trend
                    Date = "20" + values[2].Replace("\"", "").Replace("'", "");
                    Time = values[3].Replace("\"", "");
                }
                else if (values.Length < 4)
                {
                    // For Snapshot
                    Date = "20" + values[1].Replace("\"", "").Replace("'", "");
                    Time = values[2].Replace("\"", "");
                }
                else
                {
                    DeleteFlag = "Parse_Error";
                }
            }
            else
            {
                // Other delimiters keep date and time in one field, split at its space, e.g.
                // "'yy/MM/dd hh:mm:ss" gives Date "20yy/MM/dd" and Time "hh:mm:ss"; quotes and
                // apostrophes are removed first.
                if (values[1] == "")
                {
                    // For Trend
                    var original = values[2];
                    Date = "20" + original.Replace("'", "").Replace("\"", "").Split(' ')[0];
                    Time = original.Replace("'", "").Replace("\"", "").Split(' ')[1];
                }
                else if (values.Length < 3)
                {
                    // For Snapshot
                    var original = values[1];
                    Date = "20" + original.Replace("'", "").Replace("\"", "").Split(' ')[0];
                    Time = original.Replace("'", "").Replace("\"", "").Split(' ')[1];
                }
                else
                {
                    DeleteFlag = "Parse_Error";
                }
            }

        }

        /// <summary>
        /// LR8410/8450/8430
        /// </summary>
        /// <param name="values"></param>
        private void GetDateTimeLR8450(string[] values)
        {
            // Same rules as GetDateTimeLR8450Other, but space-split rows are shifted one field
            // right (empty field 2 for trend, at most four fields for snapshot), and every time
            // passes through RemoveMilisecond.
            if (IsSpace)
            {
                if (values[2] == "")
                {
                    // For Trend
                    Date = "20" + values[3].Replace("\"", "").Replace("'", "");
                    Time = RemoveMilisecond(values[4].Replace("\"", ""));
                }
                else if (values.Length < 5)
                {
                    // For Snapshot
                    Date = "20" + values[2].Replace("\"", "").Replace("'", "");
                    Time = RemoveMilisecond(values[3].Replace("\"", ""));
                }
                else
                {
                    DeleteFlag = "Parse_Error";
                }
            }
            else
            {
                if (values[1] == "")
                {
                    // For Trend
                    var original = values[2];
                    Date = "20" + original.Replace("'", "").Replace("\"", "").Split(' ')[0];
                    Time = RemoveMilisecond(original.Replace("'", "").Replace("\"", "").Split(' ')[1]);
                }
                else if (values.Length < 3)
                {
                    // For Snapshot
                    var original = values[1];
                    Date = "20" + original.Replace("'", "").Replace("\"", "").Split(' ')[0];
                    Time = RemoveMilisecond(original.Replace("'", "").Replace("\"", "").Split(' ')[1]);
                }
                else
                {
                    DeleteFlag = "Parse_Error";
                }
            }

        }

        private char GetDelimiter(string line1)
        {
            char delimiter = 'c';
            int tabCount = CountDelimiter(line1, '\t');
            int semicoronCount = CountDelimiter(line1, ';');
            int spaceCount = CountDelimiter(line1, ' ');

            if (tabCount > 1)
            {
                delimiter = '\t';
            }
            else if (semicoronCount > 1)
            {
                delimiter = ';';
            }
            else if (spaceCount > 1)
            {
                delimiter = ' ';
                IsSpace = true;
            }
            return delimiter;
        }

        private int CountDelimiter(string line1, char delimiter)
        {
            // Counts occurrences by the drop in length after removing the character, e.g.
            // "a\tb\tc" gives 5 - 3 = 2.
            int count = line1.Length - line1.Replace(delimiter.ToString(), "").Length;
            return count;
        }

        /// <summary>
        /// Cuts the time at its first '.', e.g. "10:00:00.500" becomes "10:00:00"; a time without a
        /// dot is returned unchanged.
        /// </summary>
        private string RemoveMilisecond(string time)
        {
            var newTime = time;
            if (newTime.Contains("."))
            {
                newTime = newTime.Split('.')[0];
            }
            return newTime;
        }
    }
}
