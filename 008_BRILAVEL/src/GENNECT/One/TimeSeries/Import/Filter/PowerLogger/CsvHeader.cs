/*
 * Collects the header block at the top of a logger CSV into key/value pairs, and builds a DCsvIdn
 * from the line whose first field starts with the identification prefix tested below. It reads
 * line by line and skips blank lines and lines without a comma. It stops once it has stored the
 * first line whose first field is a date or starts with Date.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    public class CsvHeader
    {
        public DCsvIdn Idn { get; private set; }

        public Dictionary<string, string> HeaderDict { get; private set; }

        public CsvHeader(string file)
        {
            HeaderDict = new Dictionary<string, string>();
            // Preset entry that every header carries before any line is read.
            HeaderDict["Extension"] = ".CSV";

            using (StreamReader file_ = new StreamReader(file, System.Text.Encoding.ASCII))
            {
                bool HeaderEnd = false;
                string line = null;
                file_.BaseStream.Seek(0, SeekOrigin.Begin);     //for PW3360 only. don't need to PW3336
                while ((line = file_.ReadLine()) != null)
                {
                    // The line that ends the header has already been stored; the loop returns on
                    // the next line read, without storing it.
                    if (HeaderEnd)
                    {
                        return;
                    }
                    line = line.Trim();
                    if (string.IsNullOrWhiteSpace(line))
                    {
                        continue;
                    }

                    // StringSplitOptions.None keeps empty fields, so a line starting with a comma
                    // has an empty first field and is skipped.
                    string[] word = line.Split(new char[] { ',' }, StringSplitOptions.None);

                    if (word == null || word.Count() < 2)
                    {
                        continue;
                    }
                    if (string.IsNullOrEmpty(word[0]))
                    {
                        continue;
                    }

                    DateTime dt;
                    if (DateTime.TryParse(word[0].Trim(), CultureInfo.InvariantCulture, DateTimeStyles.None, out dt) ||
                        word[0].Trim().StartsWith("Date"))     //data開始
                    {
                        HeaderEnd = true;
                    }
                    if (word[0].Trim(new char[] { ' ', '"' }).StartsWith("BRILAVEL"))	//Identification
                    {
                        this.Idn = new DCsvIdn(line);
                    }
                    else
                    {
                        string strKey = word[0].Trim();
                        // The value is the whole line with the key text removed and surrounding
                        // spaces and commas trimmed; for example, "INTERVAL",10sec gives key
                        // INTERVAL and value 10sec. Replace removes every occurrence of the key
                        // text, and a repeated key overwrites its earlier value.
                        string strValue = line.Replace(strKey, string.Empty);
                        this.HeaderDict[strKey.Trim(new char[] { '"' })] = strValue.Trim(new char[] { ' ', ',' });
                    }
                }
            }
        }
    }
}
