/*
 * Reads a logger CSV export and describes its contents before the rows are imported. CsvHeader
 * supplies the key/value header block, and the sampling interval is taken from it. Three more
 * scans of the file find the first and last timestamps, the number of full data rows, the
 * date-only rows, the channel names with their units, and the line where measurements begin. The
 * channel list becomes a column-index map that CsvData uses to pick values out of each row. After
 * construction, callers read rows one at a time through GetData from their own StreamReader, and
 * they may overwrite StopTime and DataCount through the setters.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.Common.Utilities;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    public class Csv
    {
        public CsvHeader Header { get; private set; }

        /// <summary>
        /// Number of full data rows (three or more fields). It is worked out from line counts in
        /// GetStartStopTimeAndDataCount, not by parsing each row, and it is never negative.
        /// </summary>
        public long DataCount { get;private set; }

        public DateTime StartTime { get; private set; }
        public DateTime StopTime { get; private set; }

        /// <summary>
        /// Zero when the header has no usable INTERVAL entry.
        /// </summary>
        public TimeSpan Interval { get; private set; }

        /// <summary>
        /// Keys are channel names from the name line with the bracketed unit text split off; values
        /// are the text after '[', or empty when the column has none.
        /// </summary>
        public Dictionary<string,string> ChannelUnitDict { get;private set; }

        /// <summary>
        /// Zero-based number of the line after the name line, moved further on past any two-field
        /// timestamp rows that directly follow it.
        /// </summary>
        public int IndexMeasurement { get; private set; }

        /// <summary>
        /// Maps a comma-split column position (empty fields removed) to a channel name. It is built
        /// from ChannelUnitDict and handed to every CsvData.
        /// </summary>
        private Dictionary<int, string> indexChannel;

        public int ItemCountForNameLine { get; private set; }

        /// <summary>
        /// Count of date-only rows found by GetStartStopTimeAndDataCount; it stays 0 unless at
        /// least one such row was seen.
        /// </summary>
        public int NoDataRows { get; private set; }

        /// <summary>
        /// Each step opens the file again on its own, so the file must stay readable throughout.
        /// The header must be parsed before Interval is derived, and ChannelUnitDict must exist
        /// before indexChannel is built from it.
        /// </summary>
        public Csv(string file)
        {
            this.Header = new CsvHeader(file);
            this.Interval = GetInterval(this.Header);

            DateTime start, stop;
            long dataCount;
            int nodataRows;
            GetStartStopTimeAndDataCount(file,out start, out stop, out dataCount, out nodataRows);
            this.StartTime = start;
            this.StopTime = stop;
            this.DataCount = dataCount;
            this.NoDataRows = nodataRows;

            int indexMeasurement;
            this.ChannelUnitDict = GetChannelUnit(file,out indexMeasurement);
            this.IndexMeasurement = indexMeasurement;

            this.indexChannel = GetIndexChannel(this.ChannelUnitDict);

            this.ItemCountForNameLine = 0;

        }
        //from upper 
        public CsvData GetData(StreamReader reader)
        {
            // Returns null once the reader is at end of stream; otherwise it returns a CsvData for
            // the next line, which may be marked invalid. The caller owns the reader and its
            // position, so the caller decides which line comes next.
            CsvData data = null;

            string strline = null;
            if((strline= reader.ReadLine())==null)
            {
                return data;
            }
            data = new CsvData(strline, this.indexChannel);

            return data;
        }

        public void SetStopTime(DateTime stoptime)
        {
            this.StopTime = stoptime;
        }
        public void SetDataCount(long lCount)
        {
            this.DataCount = lCount;
        }
        /// <summary>
        /// Number of samples expected from StartTime to StopTime inclusive, with the division
        /// truncated. For example, 00:00:00 to 00:10:00 at a 60-second Interval gives 600 / 60 + 1
        /// = 11. The result is 0 when StopTime is not after StartTime.
        /// </summary>
        public long GetCsvDataCountFromTime()
        {
            long ct = 0;

            if(this.StartTime<this.StopTime)
            {
                TimeSpan tsp = this.StopTime - this.StartTime;
                ct = (long)(tsp.TotalSeconds / this.Interval.TotalSeconds) + 1;
            }

            return ct;
        }

        //get from header
        private TimeSpan GetInterval(CsvHeader header)
        {
            TimeSpan span = new TimeSpan(0, 0, 0, 0,0);
            // CsvHeader strips quotes from keys, so a header written as "INTERVAL" is found under
            // the plain key.
            if(header.HeaderDict==null ||!header.HeaderDict.ContainsKey("INTERVAL"))
            {
                return span;
            }
            string strInterval = header.HeaderDict["INTERVAL"];
            if (string.IsNullOrEmpty(strInterval))
            {
                return span;
            }

            // Accepts values such as "10sec" or "1min". The suffix is removed and the rest is
            // parsed as an integer, so "10sec" gives 10 seconds and "1min" gives 60 seconds;
            // int.TryParse also allows surrounding spaces. Any other text leaves the span at zero.
            if(strInterval.Contains("sec"))
            {
                strInterval = strInterval.Replace("sec", string.Empty);

                int sec;
                if(int.TryParse(strInterval,out sec))
                {
                    span = new TimeSpan(0, 0, 0, sec, 0);
                }
            }
            else if(strInterval.Contains("min"))
            {
                strInterval = strInterval.Replace("min", string.Empty);

                int min;
                if (int.TryParse(strInterval, out min))
                {
                    span = new TimeSpan(0, 0, min, 0, 0);
                }
            }

            return span;
        }
        /// <summary>
        /// Scans the file three times. The first forward pass finds the first full data row and
        /// counts the date-only rows before the last full data row. The second counts POWER ON/OFF
        /// lines. The reverse pass finds the last full data row. The data count is then total lines
        /// minus header lines, minus trailing lines after the last row, minus power events.
        /// </summary>
        private void GetStartStopTimeAndDataCount(string file,out DateTime start, out DateTime stop,out long dataCount,out int nodataRows)
        {
            // The default is one millisecond before dtLimitMin, so a stop time still holding the
            // default fails the final check and is replaced by start.
            DateTime dtDefaultMax = new DateTime(1979, 12, 31, 23, 59, 59, 999);
            DateTime dtLimitMin = new DateTime(1980, 1, 1, 0, 0, 0, 000);
            start = dtDefaultMax;
            stop = dtDefaultMax;
            dataCount = 0;
            nodataRows = 0;

            // Total line count of the file, read in full before the scans.
            int nCount = File.ReadLines(file).Count();
            bool MeasurementSuspension = false;
            string strline = null;
            long lineCounter = 0;
            // Number of lines up to and including the name line.
            long detatopLineStart = 0;
            // Lines after the last full data row, counted by the reverse pass.
            long detatopLineMeasurementStopTime = 0;
            // POWER ON/OFF lines found anywhere in the file.
            long detatopLinePowerOnOff = 0;
            // Date-only rows before the first full row, plus those lying between full rows.
            long noDataCount = 0;

            using (StreamReader reader = new StreamReader(file, System.Text.Encoding.ASCII))
            {
                bool headerend = false;
                // Until the name line is reached, lines only add to lineCounter. The name line
                // itself then also enters the headerend branch, but its first field is not a date,
                // so it changes nothing there.
                while ((strline = reader.ReadLine()) != null)
                {
                    if (strline.StartsWith("Date"))
                    {
                        // lineCounter holds the lines before this one, so adding 1 includes the
                        // name line; for example, five header lines give 6.
                        detatopLineStart = lineCounter + 1;
                        headerend = true;
                        string[] strword = strline.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);

                        // Fields in the name line other than the first two (Date and Etime),
                        // floored at 0.
                        ItemCountForNameLine = strword.Count() - 2;
                        if (ItemCountForNameLine < 0)
                        {
                            ItemCountForNameLine = 0;
                        }
                    }
                    if (headerend)
                    {
                        string[] strword = strline.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);

                        if (strword != null && strword.Count() != 0)
                        {
                            if (strword.Count() >= 3)
                            {
                                // Each TryParse writes to start, so start holds the last attempted
                                // value until a full row breaks the loop. The reader then stays
                                // just after that row for the next loop.
                                if (DateTime.TryParse(strword[0], CultureInfo.InvariantCulture, DateTimeStyles.None, out start))
                                {
                                    break;
                                }
                            }
                            else if (DateTime.TryParse(strword[0], CultureInfo.InvariantCulture, DateTimeStyles.None, out start))
                            {
                                // A lone timestamp before the first full row marks a suspension
                                // and is counted at once.
                                if (strword.Count() == 1)
                                {
                                    MeasurementSuspension = true;
                                    noDataCount++;
                                }
                            }
                        }
                    }
                    else
                    {
                        lineCounter++;
                    }
                }

                // Date-only rows after the first full row are counted once a full row follows
                // them; those after the last full row are trailing lines that the reverse pass counts.
                long noDataPending = 0;
                while ((strline = reader.ReadLine()) != null)
                {
                    string[] strword = strline.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                    DateTime time;
                    if (strword.Count() >= 3 && DateTime.TryParse(strword[0], CultureInfo.InvariantCulture, DateTimeStyles.None, out time))
                    {
                        noDataCount += noDataPending;
                        noDataPending = 0;
                    }
                    else if (strword.Count() == 1 && DateTime.TryParse(strword[0], CultureInfo.InvariantCulture, DateTimeStyles.None, out time))
                    {
                        MeasurementSuspension = true;
                        noDataPending++;
                    }
                }
            }

            //
            using (StreamReader reader = new StreamReader(file, System.Text.Encoding.ASCII))
            {
                while ((strline = reader.ReadLine()) != null)
                {
                    // Any line containing either text is counted, wherever it sits in the file.
                    if (strline.Contains("POWER ON") || strline.Contains("POWER OFF"))
                    {
                        detatopLinePowerOnOff++;
                    }
                }
            }

            //
            strline = null;
            // lineCounter now counts the lines read from the end before the last full row is met,
            // and stop takes that row's time.
            lineCounter = 0;
            detatopLineMeasurementStopTime = 0;
            bool bCountEnd = false;
            using (ReverseTextReader reader = new ReverseTextReader(file, System.Text.Encoding.ASCII))
            {
                while ((strline = reader.ReadLine()) != null)
                {
                    string[] strword = strline.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);

                    if (strword.Count() >= 3 && DateTime.TryParse(strword[0], CultureInfo.InvariantCulture, DateTimeStyles.None, out stop))
                    {
                        detatopLineMeasurementStopTime = lineCounter;
                        break;
                    }
                    else
                    {
                        // Reaching the name line without meeting a full row means the file has no
                        // data rows.
                        if (strline.StartsWith("Date"))
                        {
                            bCountEnd = true;
                        }
                    }

                    lineCounter++;
                }
            }

            if (MeasurementSuspension)
            {
                dataCount = nCount - detatopLineStart - detatopLineMeasurementStopTime - detatopLinePowerOnOff - noDataCount;
                nodataRows = (int)noDataCount;
            }
            else if (bCountEnd)
            {
                dataCount = 0;
            }
            else
            {
                dataCount = nCount - detatopLineStart - detatopLineMeasurementStopTime - detatopLinePowerOnOff;
            }

            if (dataCount < 0)
            {
                dataCount = 0;
            }

            // A stop time earlier than start, or earlier than dtLimitMin (including the untouched
            // default), is replaced by start.
            if (start>stop || stop < dtLimitMin)
            {
                stop = start;
            }
        }

        //CSVのデータ部のIndex（実データ開始部）とチャネル名(RMS/U[V])のDictionatyを返す
        private Dictionary<string, string> GetChannelUnit(string file,out int indexMeasurement)
        {
            // Each name-line column is split at '[', so "U1[V]" gives key "U1" and value "V]".
            // Only whitespace is trimmed from the parts.
            Dictionary<string, string> channelUnit = new Dictionary<string, string>();
            indexMeasurement = 0;
            int nLine = 0;
            string strline = null;

            //チャネル名とUnitをkeyValueに分ける
            //データの開始行を取る
            bool bfind = false;
            using (StreamReader reader = new StreamReader(file, System.Text.Encoding.ASCII))
            {
                while ((strline = reader.ReadLine()) != null)
                {
                    try
                    {
                        // Only the first line starting with Date (after trimming) is taken as the
                        // name line, and indexMeasurement is set to the line after it.
                        if (!bfind && strline.Trim().StartsWith("Date"))
                        {


                            indexMeasurement = nLine + 1;


                            string[] strword = strline.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                            // A name line with fewer than three fields yields no channels and
                            // leaves bfind false, so a later Date line can still be taken.
                            if (strword.Count() < 3)
                            {
                                continue;
                            }
                            for (int index = 0; index < strword.Count(); index++)
                            {
                                if (string.IsNullOrWhiteSpace(strword[index]))
                                {
                                    continue;
                                }
                                string strchannel = strword[index].Trim();
                                // Date and Etime are time columns, not channels.
                                if (strchannel.StartsWith("Date") || strchannel.StartsWith("Etime"))
                                {
                                    continue;
                                }

                                string[] strChUnit = strchannel.Split(new char[] { '[' }, StringSplitOptions.RemoveEmptyEntries);

                                if (strChUnit != null && strChUnit.Count() >= 1)
                                {
                                    if(strChUnit.Count()==1)
                                    {
                                        // A repeated channel name overwrites its earlier entry, so
                                        // each name appears once.
                                        channelUnit[strChUnit[0].Trim()] = string.Empty;
                                    }
                                    else
                                    {
                                        channelUnit[strChUnit[0].Trim()] = strChUnit[1].Trim();
                                    }
                                }
                            }
                            bfind = true;
                            continue;
                        }
                        if (bfind)
                        {
                            string[] strword = strline.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                            DateTime time;
                            // The combined test passes only for exactly two fields whose first
                            // field matches yyyy-MM-dd HH:mm:ss. Each such row right after the
                            // name line moves indexMeasurement on by one line, and any other line
                            // ends the scan.
                            if (strword.Count() < 3 && strword.Count() != 0 && DateTime.TryParseExact(strword[0], "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, out time) && strword.Count() != 1)
                            {
                                indexMeasurement++;
                                continue;
                            }
                            else
                            {
                                break;
                            }
                        }
                    }
                    finally
                    {
                        // nLine counts every line, skipped ones included, because the finally
                        // block also runs on continue.
                        nLine++;
                    }
                }
            }

            return channelUnit;
        }

        //iterate指定時の列になるよう実データIndexを+2(または+3)する
        /*
         GetChannelUnit()の返却値に依存するので注意
         Dict<int 実データのIndex,string dataStrings>
             */
        private Dictionary<int, string> GetIndexChannel(Dictionary<string, string> channelUnitDict)
        {
            // Keys are numbered in the dictionary's enumeration order and shifted by indexAdjust.
            // For example, channels Status, U1 and I1 map to columns 2, 3 and 4, which matches a
            // row Date,Etime,Status,U1,I1 as CsvData splits it. Without a leading Status key the
            // numbering starts at 3.
            int indexAdjust = 0;
            Dictionary<int, string> indexChannelDict = new Dictionary<int, string>();

            // An empty or null channel list gives an empty map, so CsvData then stores no values.
            if (channelUnitDict == null || channelUnitDict.Count < 1)
            {
                return indexChannelDict;
            }

            if (channelUnitDict.Keys.ToList()[0].StartsWith("Status"))
            {
                indexAdjust = 2;
            }
            else
            {
                indexAdjust = 3;
            }
            int chIndex = 0;
            foreach (var item in channelUnitDict)
            {
                indexChannelDict[chIndex + indexAdjust] = item.Key;
                chIndex++;
            }

            return indexChannelDict;
        }


    }

    /// <summary>
    /// One data row parsed against the column map from Csv. IsValidData is false for a blank line,
    /// a line with two fields, or a short line whose first field is not a date.
    /// </summary>
    public class CsvData
    {
        public bool IsValidData { get; private set; }

        public DateTime Time { get;private set; }

        // Key CH
        //channel   data
        public Dictionary<string, string> ChannelValue { get; private set; }

        /// <summary>
        /// True for a row holding only a timestamp; Csv counts such rows as suspensions.
        /// </summary>
        public bool IsNoMeasureData { get; private set; }

        public CsvData(string csvLine, Dictionary<int, string> indexChannel)
        {
            this.Time = new DateTime();
            this.ChannelValue = new Dictionary<string, string>();
            this.IsValidData = true;
            this.IsNoMeasureData = false;

            if (string.IsNullOrWhiteSpace(csvLine))
            {
                this.IsValidData = false;
                return;
            }

            // Empty fields are dropped before indexing, so a blank column moves every later value
            // down one position from its channel index.
            string[] loadlines = csvLine.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            if (loadlines == null || loadlines.Count() == 0)
            {
                this.IsValidData = false;
                return;
            }

            // A short line is kept only when it is exactly one parseable timestamp.
            if (loadlines.Count() < 3)
            {
                DateTime dt = new DateTime();
                if (!DateTime.TryParse(loadlines[0], CultureInfo.InvariantCulture, DateTimeStyles.None, out dt))
                {
                    this.IsValidData = false;
                    return;
                }
                if (loadlines.Count() != 1)
                {
                    this.IsValidData = false;
                    return;
                }

                this.IsNoMeasureData = true;
            }

            //data 代入
            for (int index = 0; index < loadlines.Count(); index++)
            {
                string strdata = loadlines[index];
                if (string.IsNullOrEmpty(strdata))
                {
                    continue;
                }

                if (index == 0)     //Date
                {
                    DateTime dt;
                    // Time uses this exact format. A first field that passed the looser TryParse
                    // above but fails here leaves Time at its default value.
                    if (DateTime.TryParseExact(strdata, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, out dt))
                    {
                        this.Time = dt;
                    }
                }
                else if (index == 1)    //ETime
                {
                    continue;
                }
                else
                {
                    // Columns with no mapped channel, including extra fields beyond the name line,
                    // are ignored.
                    if (!indexChannel.ContainsKey(index))
                    {
                        continue;
                    }

                    this.ChannelValue[indexChannel[index]] = strdata;
                }
            }
        }
    }
}
