/*
 * Builds a common header for CSV exports by reading the file's first lines and, for one layout,
 * its last line. Parse opens the file into the shared fs field and ParseHeaders reads that field,
 * so ParseHeaders must run only inside Parse's using block. ParseHeaders fills Title, Date, Time,
 * StartTime, EndTime and DeleteFlag, and Parse copies them onto the header from the base class. A
 * read or format failure is stored as Parse_Error in DeleteFlag, not thrown.
 */
using System;
using System.IO;
using BRILAVEL.GENNECT.One.Common.Properties;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    public class PW6001csv : Parser
    {
        private string[] KeyHeader { get; set; }
        private string Title { get; set; }
        private string Date { get; set; }
        private string Time { get; set; }
        private string EndTime { get; set; }
        private string StartTime { get; set; }
        private string DeleteFlag { get; set; }
        private FileStream fs;

        public PW6001csv(string file,string serial, string model)
            :base(file,serial,model)
        {
            StartTime = string.Empty;
            EndTime = string.Empty;
            DeleteFlag = string.Empty;
        }

        public override CommonHeader Parse()
        {
            var header = base.Parse();
            if (!File.Exists(filePath)) return header;

            using (var fs = this.fs = new FileStream(filePath, FileMode.Open, FileAccess.Read))
            {
                ParseHeaders();
            }

            header.Date = Date;
            header.Time = Time;
            if (DeleteFlag == string.Empty)
            {
                header.Datetime = header.Date + " " + header.Time;
            }
            header.Title = Title;
            // Only the Date/Time/Status branch sets both ends; the comment reads start～end.
            if (StartTime!=string.Empty && EndTime != string.Empty)
            {
                var comment = StartTime + "～" + EndTime;
                header.Additional.Add(comment);
                header.Comment = comment;
            }
            // Added even when empty, so the flag is the last entry in Additional.
            header.Additional.Add(DeleteFlag);

            return header;
        }

        private void ParseHeaders()
        {
            var reader = new StreamReader(fs);

            try
            {
                var line1 = reader.ReadLine();

                // The delimiter is taken from the first line only and is reused for every later
                // split.
                var type = GetDelimiter(line1);
                var splitLine = line1.Split(type);
                // Layout whose first line contains both marker strings; the column header is the
                // sixth line of the file.
                if(line1.Contains("BRILAVEL") && line1.Contains("PW6001"))
                {
                    for(var i = 0; i < 5; i++)
                    {
                        var line = reader.ReadLine();
                        if(i == 4)
                        {
                            KeyHeader = line.Split(type);
                        }
                    }

                    // The first match wins, so a first column holding both WAVE_U and f is titled
                    // as VA wave; no match is a parse error.
                    if (KeyHeader[0].Contains("WAVE_U"))
                    {
                        Title = Resources.Txt_Title_VAWave;
                    }
                    else if (KeyHeader[0].Contains("WAVE_Tq"))
                    {
                        Title = Resources.Txt_Title_MotorWave;
                    }
                    else if (KeyHeader[0].Contains("f"))
                    {
                        Title = Resources.Txt_Title_FFTData;
                    }
                    else
                    {
                        DeleteFlag = "Parse_Error";
                        return;
                    }

                    // For this layout, date and time come from the clock at parse time, not from
                    // the file.
                    Date = DateTime.Now.ToString("yyyy-MM-dd");
                    Time = DateTime.Now.ToString("HH:mm:ss");
                }
                else if (splitLine[0] == "Date" && splitLine[1] == "Time" && line1.Contains("Status"))
                {
                    // The second line is the first record; its date (slashes turned to dashes) and
                    // time become Date and Time, while StartTime keeps the slashes.
                    var line2 = reader.ReadLine();
                    var splitLine2 = line2.Split(type);

                    Date = splitLine2[0].Replace('/', '-');
                    Time = splitLine2[1];

                    StartTime = splitLine2[0] + ' ' + Time;
                    // Month and day with no separator, e.g. yyyy/MM/dd gives MMdd, later matched
                    // against the file name.
                    var dateCheck = splitLine2[0].Split('/')[1] + splitLine2[0].Split('/')[2];

                    // EndTime joins the first two columns of the line that ReverseTextReader
                    // returns from the same stream.
                    using (var reverse = new ReverseTextReader(fs))
                    {
                        var endTimeLine = reverse.ReadLine();
                        EndTime = endTimeLine.Split(type)[0] + ' ' + endTimeLine.Split(type)[1];
                    }

                    // Title by file name: M6001 is checked first, then the MMdd of the first
                    // record, else generic measurement data.
                    if (Path.GetFileName(filePath).Contains("M6001"))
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
                    return;
                }
            }
            catch
            {
                // Any exception, such as a null line from ReadLine or a row with too few columns,
                // marks the file as unparsable.
                DeleteFlag = "Parse_Error";
                return;
            }
            finally
            {
                reader.Close();
            }
        }

        private char GetDelimiter(string line1)
        {
            var delimiter = 'c';
    
            var CSV = CountDelimiter(line1, ',');
            var SCSV = CountDelimiter(line1, ';');

            // Ties go to comma, so a line with neither gives ','; 'a;b;c,d' counts 1 comma and 2
            // semicolons, giving ';'.
            if (CSV<SCSV)
            {
                delimiter = ';';
            }
            else
            {
                delimiter = ',';
            }

            return delimiter;
        }

        private int CountDelimiter(string line1, char delimiter)
        {
            // Counts occurrences by the length lost on removal: 'a,b,c' (5) becomes 'abc' (3), so
            // the count is 2.
            return (line1.Length - line1.Replace(delimiter.ToString(), "").Length);
        }
    }
}
