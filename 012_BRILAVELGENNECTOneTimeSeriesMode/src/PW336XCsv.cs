using BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Reads the measurement CSV of a PW3360/PW3365 SD card: the identification line, the
    /// "KEY,value" header lines (CsvHeader), the column-name line starting with "Date" (names such
    /// as "U1[V]" or "P1[kW]") and the data lines starting with their date and time.
    /// </summary>
    public class PW336XCsv
    {
        private const string NameLineHead = "Date";

        /// <summary>
        /// Header of one CSV file: model and serial, interval, first measurement time and the unit
        /// of the voltage (U), current (I) and power (P) columns.
        /// </summary>
        public class CSVDateTime
        {
            /// <summary>
            /// Unit of a channel kind as the CSV writes it: SubUnit + Unit (e.g. "k" + "W"),
            /// SubUnitScale converting a base-unit value into it (0.001 for "k") and the number of
            /// decimals of its values.
            /// </summary>
            public class ChannelUnit
            {
                public string Unit { get; set; } = string.Empty;
                public string SubUnit { get; set; } = string.Empty;
                public float SubUnitScale { get; set; } = 1.0f;
                public int DigitNumber { get; set; } = 3;
            }

            /// <summary>Day of the first measurement.</summary>
            public DateTime StartDate { get; set; }
            /// <summary>Time of the first data line.</summary>
            public DateTime MeasurementDate { get; set; }
            /// <summary>Model and serial number from the identification line.</summary>
            public string ModelSerial { get; set; } = string.Empty;
            /// <summary>Units of "U", "I" and "P".</summary>
            public Dictionary<string, ChannelUnit> ChannelUnits { get; set; } = new Dictionary<string, ChannelUnit>();
            /// <summary>Recording interval as the header writes it.</summary>
            public string IntervalTime { get; set; } = string.Empty;
            /// <summary>Path of the CSV file.</summary>
            public string FileName { get; set; } = string.Empty;

            /// <summary>
            /// Two files belong to one recording when model, serial, interval and column units agree.
            /// </summary>
            public override bool Equals(object obj)
            {
                var other = obj as CSVDateTime;
                if (other == null)
                {
                    return false;
                }
                return this.ModelSerial == other.ModelSerial
                    && this.IntervalTime == other.IntervalTime
                    && this.ChannelUnits.Count == other.ChannelUnits.Count
                    && this.ChannelUnits.All(kv => other.ChannelUnits.TryGetValue(kv.Key, out var u)
                        && u.Unit == kv.Value.Unit && u.SubUnit == kv.Value.SubUnit);
            }

            public override int GetHashCode()
            {
                return (this.ModelSerial + "|" + this.IntervalTime).GetHashCode();
            }
        }

        private CsvHeader header;

        /// <summary>Time of the first data line.</summary>
        public DateTime TimeStart { get; set; }

        /// <summary>Time of the last data line.</summary>
        public DateTime TimeStop { get; set; }

        /// <summary>
        /// Reads the header and the start time of a file; unless startOnly, the stop time too.
        /// </summary>
        /// <param name="file">CSV file</param>
        /// <param name="startOnly">true when the stop time is taken from another file</param>
        /// <returns>false when the file is no PW3360/PW3365 CSV or holds no data line</returns>
        public bool Load(string file, bool startOnly)
        {
            try
            {
                this.header = new CsvHeader(file);
                if (this.header.Idn == null || (this.header.Idn.InstrumentType != InstrumentType.PW3360 && this.header.Idn.InstrumentType != InstrumentType.PW3365))
                {
                    return false;
                }

                bool found = false;
                foreach (var line in ReadDataLines(file))
                {
                    if (!TryGetTime(line, out DateTime time))
                    {
                        continue;
                    }
                    if (!found)
                    {
                        this.TimeStart = time;
                        this.TimeStop = time;
                        found = true;
                        if (startOnly)
                        {
                            break;
                        }
                    }
                    else
                    {
                        this.TimeStop = time;
                    }
                }
                return found;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Value of a header line ("MACHINE", "WIRING", "VT", "CT" ...); MACHINE and SERIAL_NUMBER
        /// fall back to the identification line. Empty when the key is missing.
        /// </summary>
        public string GetHeaderValue(string key)
        {
            if (this.header == null)
            {
                return string.Empty;
            }
            if (this.header.HeaderDict.TryGetValue(key, out string value))
            {
                return value.Trim('"');
            }
            if (this.header.Idn != null)
            {
                if (key == "MACHINE")
                {
                    return this.header.Idn.Model;
                }
                if (key == "SERIAL_NUMBER")
                {
                    return this.header.Idn.Serial;
                }
            }
            return string.Empty;
        }

        /// <summary>
        /// Header information of a CSV file, or null when it is no PW3360/PW3365 CSV with data.
        /// </summary>
        public static CSVDateTime GetStartDateTime(string file)
        {
            var csv = new PW336XCsv();
            if (!csv.Load(file, true))
            {
                return null;
            }

            var result = new CSVDateTime
            {
                FileName = file,
                StartDate = csv.TimeStart.Date,
                MeasurementDate = csv.TimeStart,
                ModelSerial = csv.header.Idn.Model + " " + csv.header.Idn.Serial,
                IntervalTime = csv.GetHeaderValue("INTERVAL"),
            };

            string[] names = null;
            string[] firstData = null;
            using (var reader = new StreamReader(file, Encoding.ASCII))
            {
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    if (names == null)
                    {
                        if (line.Trim().StartsWith(NameLineHead, StringComparison.Ordinal))
                        {
                            names = line.Split(',');
                        }
                        continue;
                    }
                    if (TryGetTime(line, out _) && line.Split(',').Length >= 3)
                    {
                        firstData = line.Split(',');
                        break;
                    }
                }
            }

            var defaults = new Dictionary<string, string> { { "U", "V" }, { "I", "A" }, { "P", "W" } };
            foreach (var kind in defaults)
            {
                var unit = new CSVDateTime.ChannelUnit { Unit = kind.Value };
                if (names != null)
                {
                    for (int i = 0; i < names.Length; i++)
                    {
                        string name = names[i].Trim().Trim('"');
                        if (!name.StartsWith(kind.Key, StringComparison.Ordinal) || name.Length < 2 || !(char.IsDigit(name[1]) || char.IsLower(name[1]) || name[1] == '['))
                        {
                            continue;
                        }
                        int open = name.IndexOf('[');
                        int close = name.IndexOf(']');
                        if (open >= 0 && close > open)
                        {
                            SetUnit(unit, name.Substring(open + 1, close - open - 1).Trim(), kind.Value);
                        }
                        if (firstData != null && i < firstData.Length)
                        {
                            string value = firstData[i].Trim();
                            int dot = value.IndexOf('.');
                            int exp = value.IndexOfAny(new[] { 'E', 'e' });
                            unit.DigitNumber = dot < 0 ? 0 : (exp > dot ? exp : value.Length) - dot - 1;
                        }
                        break;
                    }
                }
                result.ChannelUnits[kind.Key] = unit;
            }
            return result;
        }

        private static void SetUnit(CSVDateTime.ChannelUnit unit, string text, string baseUnit)
        {
            unit.Unit = baseUnit;
            unit.SubUnit = string.Empty;
            unit.SubUnitScale = 1.0f;
            if (text.Length > baseUnit.Length && text.EndsWith(baseUnit, StringComparison.Ordinal))
            {
                string prefix = text.Substring(0, text.Length - baseUnit.Length);
                float scale;
                switch (prefix)
                {
                    case "k": scale = 1e-3f; break;
                    case "M": scale = 1e-6f; break;
                    case "G": scale = 1e-9f; break;
                    case "m": scale = 1e3f; break;
                    default: return;
                }
                unit.SubUnit = prefix;
                unit.SubUnitScale = scale;
            }
            else if (text.Length > 0)
            {
                unit.Unit = text;
            }
        }

        private static IEnumerable<string> ReadDataLines(string file)
        {
            bool names = false;
            foreach (var line in File.ReadLines(file, Encoding.ASCII))
            {
                if (!names)
                {
                    names = line.Trim().StartsWith(NameLineHead, StringComparison.Ordinal);
                    continue;
                }
                if (line.Split(',').Length >= 3)
                {
                    yield return line;
                }
            }
        }

        private static bool TryGetTime(string line, out DateTime time)
        {
            string first = line.Split(',')[0].Trim().Trim('"');
            return DateTime.TryParse(first, CultureInfo.InvariantCulture, DateTimeStyles.None, out time);
        }
    }
}
