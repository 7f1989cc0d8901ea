/*
 * Reads the trigger date and time from the first 512 bytes of a recorder file, read as ASCII text
 * in 12-character slots. parseHwHeader requires "MR6000" somewhere in that block, takes slot 7 as
 * the date and slot 8 as the time, and stores the parsed trigger time. Format and overflow errors
 * are caught in Parse and set DeleteFlag to "Parse_Error". Parse then writes that time into Date,
 * Time, Datetime, Comment and Additional, and picks the title from the file extension.
 */
using System;
using System.IO;
using System.Text;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    public class MR6000BinaryWave : Parser
    {
        private FileStream fs;
        private string DeleteFlag { get; set; }
        /// <summary>
        /// Starts as the moment this object was created, so a header that is not parsed reports
        /// that moment rather than the file time.
        /// </summary>
        private DateTime triggerDatetime = DateTime.Now;

        public MR6000BinaryWave(string file, string serial, string model) : base(file, serial, model)
        {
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
                byte[] buf = new byte[512];

                // A file shorter than 512 bytes leaves the rest of buf as zeros, which pickContent
                // trims away as NULs.
                fs.Read(buf, 0, 512);
                string asciiBuf = Encoding.ASCII.GetString(buf);

                try
                {
                    this.parseHwHeader(asciiBuf);
                }
                catch (FormatException)
                {
                    DeleteFlag = "Parse_Error";
                }
                catch (OverflowException)
                {
                    DeleteFlag = "Parse_Error";
                }
            }
            string dateStr = triggerDatetime.ToString("yyyy/MM/dd HH:mm:ss");

            string extention = Path.GetExtension(filePath).ToLower();
            string title = string.Empty;
            // The extension is lower-cased first, so ".REC" is treated the same as ".rec".
            if (extention == ".rec")
            {
                title = Resources.Txt_Title_RecorderEnvelope;
            }
            else
            {
                title = Resources.Txt_Title_RecorderBinary;
            }
            header.Date = triggerDatetime.ToString("yyyy/MM/dd");
            header.Time = triggerDatetime.ToString("HH:mm:ss");
            header.Datetime = header.Date + " " + header.Time;
            header.Title = title;
            header.Additional.Add(dateStr);
            header.Additional.Add(DeleteFlag);
            header.Comment = dateStr;

            return header;
        }

        private int parseHwHeader(string buf)
        {
            if (!buf.Contains("MR6000"))
            {
                DeleteFlag = "Parse_Error";
                return 0;
            }

            int portCnt = int.Parse(this.pickContent(buf, 1, 1));
            string strDateInfo = this.pickContent(buf, 7, 1).Replace("-", "/");

            string[] strTemp = strDateInfo.Split('/');
            // Returning here leaves triggerDatetime unchanged and DeleteFlag empty.
            if (strTemp.Length != 3)
            {
                return 0;
            }
            // A first part of 12 or less is taken as the month of an MM/dd/yy date and reordered
            // to yy/MM/dd, e.g. "05/06/07" becomes "07/05/06" and then "2007/05/06".
            if (int.Parse(strTemp[0]) <= 12)
            {
                strDateInfo = strTemp[2] + "/" + strTemp[0] + "/" + strTemp[1];
            }
            string strDate = "20" + strDateInfo;
            string strTime = this.pickContent(buf, 8, 1);

            string strTriggerTime = string.Concat(strDate, " ", strTime);
            // DateTime.Parse uses the current culture and throws on a bad value; Parse reports
            // that as Parse_Error.
            this.triggerDatetime = DateTime.Parse(strDate + " " + strTime);

            return portCnt;
        }

        private string pickContent(string buf, int index, int len)
        {
            // Slot n covers characters n*12 to n*12+11, e.g. slot 7 is characters 84–95.
            return buf.Substring(index * 12, len * 12).Trim('\0');
        }
    }
}
