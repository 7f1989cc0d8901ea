/*
 * Builds a header for recorder text wave files from the first timestamp found in them. Parse opens
 * the file into the shared fs field, and parseFileBody6000 reads it as code page 932 text and
 * stores the timestamp in triggerDateTime. Parse then splits that value into Date and Time and
 * also uses it as the comment. A failure sets DeleteFlag to Parse_Error.
 */
using System;
using System.Text;
using System.IO;
using System.Text.RegularExpressions;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    public class RecorderTextWave : Parser
    {
        private string triggerDateTime = string.Empty;
        FileStream fs;
        private string DeleteFlag { get; set; }

        public RecorderTextWave(string file, string serial, string model)
            :base(file, serial, model)
        {
            DeleteFlag = string.Empty;
        }

        public override CommonHeader Parse()
        {
            var header = base.Parse();
            if (!File.Exists(filePath)) return header;

            using (var fs = this.fs = new FileStream(filePath, FileMode.Open, FileAccess.Read))
            {
                parseFileBody6000();
            }

            // If no timestamp was found, triggerDateTime stays empty, so Date and Time are empty
            // and Datetime is a single space.
            var triggerParts = triggerDateTime.Split(' ');
            header.Date = triggerParts[0];
            header.Time = triggerParts.Length > 1 ? triggerParts[1] : string.Empty;
            header.Datetime = (header.Date + " " + header.Time);
            header.Title = Resources.Txt_Title_RecorderText;
            header.Additional.Add(triggerDateTime);
            header.Additional.Add(DeleteFlag);
            header.Comment = triggerDateTime;

            return header;
        }

        private void parseFileBody6000()
        {
            StreamReader reader = new StreamReader(fs, System.Text.Encoding.GetEncoding("x-ms-cp932"));

            try
            {
                var fileLine = reader.ReadLine();                           // skip 1 line

                fileLine = reader.ReadLine();                               // search line contains "REC"
                // The second line must contain REC in any letter case, or the file is flagged.
                if (fileLine.ToUpper().Contains("REC") == false)
                {
                    DeleteFlag = "Parse_Error";
                    return;
                }

                Match match;
                // Scans until a line holds the dd/dd/dd dd:dd:dd pattern; reaching the end of the
                // file returns without flagging an error.
                do
                {
                    fileLine = reader.ReadLine();
                    if (fileLine == null) return;
                    match = Regex.Match(fileLine, @"\d\d/\d\d/\d\d \d\d:\d\d:\d\d");
                } while (match.Value == string.Empty);

                var dateTimeString = match.Value;
                var dateAndTime = dateTimeString.Split(' ');
                if (dateAndTime.Length != 2) return;

                var date = dateAndTime[0].Split('/');
                if (date.Length != 3) return;

                // A first field of 12 or less is taken as month first and reordered, so MM/dd/yy
                // becomes yy/MM/dd; 13 or more is left unchanged.
                if (int.Parse(date[0]) <= 12)
                {
                    dateTimeString = date[2] + "/" + date[0] + "/" + date[1] + " " + dateAndTime[1];
                }

                // The prefix widens the two-digit year, so yy/MM/dd becomes 20yy/MM/dd.
                triggerDateTime = "20" + dateTimeString;

            }
            catch
            {
                DeleteFlag = "Parse_Error";
                return;
            }
            finally
            {
                reader.Close();
            }
        }

    }
}
