/*
 * Reads a measurement span from a UTF-8 comma-separated text file, line by line. extractSpan takes
 * the first field of the line containing "START" as the start. After a line whose first field is
 * "Date", it overwrites the end with each following row's first field, until a line containing
 * "STOP" sets the end and stops reading. Dashes become slashes in both values. Parse splits the
 * start into Date and Time and writes "start～end" into Comment and Additional.
 */
using System;
using System.IO;
using System.Text;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    public class PowerLoggerMeasure : Parser
    {
        private string startTime = string.Empty;
        private string endTime = string.Empty;
        private FileStream fs;

        public PowerLoggerMeasure(string file, string serial, string model) : base(file, serial, model)
        {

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
                extractSpan();
            }

            string additionalStr = startTime + "～" + endTime;
            string[] startParts = startTime.Split(' ');
            // With no START line, startTime is empty, so Date is empty too.
            header.Date = startParts[0];
            // Time is left empty when no START line was found, since startTime then has no
            // space.
            header.Time = startParts.Length > 1 ? startParts[1] : string.Empty;
            header.Datetime = header.Date + " " + header.Time;
            header.Title = Resources.Txt_Title_PowerLoggerFolder;
            header.Additional.Add(additionalStr);
            header.Comment = additionalStr;

            return header;
        }

        private void extractSpan()
        {
            string buf = string.Empty;
            var sr = new StreamReader(fs, Encoding.GetEncoding("utf-8"));
            string strTmp = string.Empty;
            bool isDivide = false;

            while ((buf = sr.ReadLine()) != null)
            {
                strTmp = buf.Split(',')[0];

                // START and STOP are matched anywhere in the line and tested before the Date and
                // data branches, so a data row containing either word is handled as that marker.
                if (buf.Contains("START"))
                {
                    this.startTime = strTmp.Replace("-", "/");
                }
                else if (buf.Contains("STOP"))
                {
                    this.endTime = strTmp.Replace("-", "/");
                    break;
                }
                else if (strTmp == "Date")
                {
                    isDivide = true;
                    continue;
                }
                else if (isDivide)
                {
                    // Each data row overwrites the end, so without a STOP line the last row's
                    // first field becomes the end.
                    this.endTime = strTmp.Replace("-", "/");
                }
            }
        }
    }
}
