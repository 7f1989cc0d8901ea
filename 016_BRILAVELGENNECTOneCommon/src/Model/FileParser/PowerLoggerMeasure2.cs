/*
 * Finds a measurement span across all CSV files in the folder that holds the given file. Parse
 * derives that folder, and SearchFileTimeStamp takes the start from the first CSV with a "START"
 * line, then takes an end from every CSV through ReverseTextReader, keeping the latest. Each CSV's
 * first line must contain the first four-digit run of the model name. A mismatch, an unparsable
 * time or a read error sets DeleteFlag to "Parse_Error" and stops the search. If the start or the
 * end is still at its sentinel, Parse returns the base header with only the flag added. Otherwise
 * it writes the span and appends DeleteFlag, which can still be "Parse_Error".
 */
using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using BRILAVEL.GENNECT.One.Common.Properties;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    public class PowerLoggerMeasure2 : Parser
    {
        /// <summary>
        /// The sentinels lie far outside any real range: startTime can only move earlier and
        /// endTime only later, while newStartTime and newEndTime hold the value read from the
        /// current file.
        /// </summary>
        private DateTime startTime = new DateTime(2100, 1, 1);
        private DateTime endTime = new DateTime(1900, 1, 1);
        private DateTime newStartTime = new DateTime(2100, 1, 1);
        private DateTime newEndTime = new DateTime(1900, 1, 1);

        private string DeleteFlag { get; set; }
        private string ModelKeyword { get; set; }
        private bool GetStartTimeFlag { get; set; }

        public PowerLoggerMeasure2(string file, string serial, string model) : base(file, serial, model)
        {
            DeleteFlag = string.Empty;
            GetStartTimeFlag = false;
            // Takes the first run of four digits, e.g. "AB1234-5" gives "1234"; a model with no
            // such run gives an empty keyword, which every first line contains.
            var m = Regex.Match(this.model, @"\d{4}");
            ModelKeyword = m.Value;
        }

        public override CommonHeader Parse()
        {
            CommonHeader header = base.Parse();
            if (!File.Exists(filePath))
            {
                return header;
            }
            string rootDir = GetRootDir(filePath);
            this.SearchFileTimeStamp(new DirectoryInfo(rootDir));

            if (startTime == new DateTime(2100, 1, 1) || endTime == new DateTime(1900, 1, 1))
            {
                DeleteFlag = "Parse_Error";
                header.Additional.Add(DeleteFlag);
                return header;
            }

            string additionalStr = startTime.ToString("yyyy/MM/dd HH:mm:ss") + "～" + endTime.ToString("yyyy/MM/dd HH:mm:ss");
            header.Date = startTime.ToString("yyyy/MM/dd");
            header.Time = startTime.ToString("HH:mm:ss");
            header.Datetime = header.Date + " " + header.Time;
            header.Title = Resources.Txt_Title_PowerLoggerFolder;
            header.Additional.Add(additionalStr);
            header.Additional.Add(DeleteFlag);
            header.Comment = additionalStr;

            return header;
        }
        
        /// <summary>
        /// Splits on backslashes and rejoins all parts but the last, keeping a trailing backslash,
        /// e.g. C:\a\b.csv gives C:\a\.
        /// </summary>
        private string GetRootDir(string filePath)
        {
            string[] strFileArray = filePath.Split('\\');
            int len = strFileArray.Length - 1;

            string rootDir = string.Empty;

            for (int i = 0; i < len; i++)
            {
                rootDir = rootDir + strFileArray[i] + "\\";
            }

            return rootDir;
        }

        private void SearchFileTimeStamp(DirectoryInfo dirInfo)
        {
            try
            {
                foreach (var f in dirInfo.GetFiles())
                {
                    if (f.Extension.ToLower() == ".csv")
                    {
                        // Once a start has been read, the loop stops at the next CSV, so only the
                        // first CSV with a START line sets the start.
                        if (GetStartTimeFlag)
                        {
                            break;
                        }

                        GetStartTime(f.FullName);

                        if (DeleteFlag == "Parse_Error")
                        {
                            return;
                        }

                        // A CSV without a START line leaves the flag false, and the search moves
                        // on to the next CSV.
                        if (!GetStartTimeFlag)
                        {
                            continue;
                        }

                        // Only one start is ever read, so this compares it with the 2100 sentinel;
                        // a start at or after that sentinel is treated as a parse error.
                        if (startTime > newStartTime)
                        {
                            startTime = newStartTime;
                        }
                        else
                        {
                            DeleteFlag = "Parse_Error";
                            return;
                        }
                    }
                }

                // Every CSV, including those without a START line, supplies an end time and
                // repeats the model check; the latest end wins.
                foreach (var f in dirInfo.GetFiles())
                {
                    if (f.Extension.ToLower() == ".csv")
                    {
                        GetEndTime(f.FullName);

                        if (DeleteFlag == "Parse_Error")
                        {
                            return;
                        }

                        if (endTime < newEndTime)
                        {
                            endTime = newEndTime;
                        }
                    }
                }
            }
            catch
            {
                DeleteFlag = "Parse_Error";
                return;
            }
        }

        private void GetStartTime(string filePath)
        {
            StreamReader sr = new StreamReader(filePath, Encoding.GetEncoding("utf-8"));
            try
            {
                string line = sr.ReadLine();

                // An empty file gives a null first line, so the Contains call throws, and the
                // catch below marks that as Parse_Error.
                if (!line.Contains(ModelKeyword))
                {
                    DeleteFlag = "Parse_Error";
                    return;
                }

                // Reaching the end without a START line leaves the start unset, so the next CSV
                // is tried.
                while (true)
                {
                    line = sr.ReadLine();

                    if (line == null)
                    {
                        return;
                    }

                    if (line.Contains("START"))
                    {
                        break;
                    }
                }

                string timeStr = line.Split(',')[0];
                // The first field of the START line, with dashes turned into slashes, is parsed
                // with the current culture.
                newStartTime = DateTime.Parse(timeStr.Replace("-", "/"));
                GetStartTimeFlag = true;

            }
            catch (Exception)
            {
                DeleteFlag = "Parse_Error";
                return;
            }
            finally
            {
                sr.Close();
            }
        }

        private void GetEndTime(string filePath)
        {
            StreamReader sr = new StreamReader(filePath, Encoding.GetEncoding("utf-8"));
            try
            {
                string line = sr.ReadLine();

                if (!line.Contains(ModelKeyword))
                {
                    DeleteFlag = "Parse_Error";
                    return;
                }

                // The file is opened again through ReverseTextReader while sr still holds it; sr
                // served only the first-line check.
                using (var r = new ReverseTextReader(filePath))
                {
                    var lastLine = r.ReadLine();
                    // If the first line ReverseTextReader returns begins with "CARD FULL" or
                    // "MEMORY FULL", the end time comes from the next line it returns instead.
                    if (lastLine.StartsWith("CARD FULL") || lastLine.StartsWith("MEMORY FULL"))
                    {
                        var cardFullLine = r.ReadLine();
                        newEndTime = DateTime.Parse(cardFullLine.Split(',')[0].Replace("-", "/"));
                    }
                    else
                    {
                        newEndTime = DateTime.Parse(lastLine.Split(',')[0].Replace("-", "/"));
                    }
                }
            }
            catch (Exception)
            {
                DeleteFlag = "Parse_Error";
                return;
            }
            finally
            {
                sr.Close();
            }
        }

    }
}
