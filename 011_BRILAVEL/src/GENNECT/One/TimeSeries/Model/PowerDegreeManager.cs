/*
 * Indexes measurement channels by instrument, channel number and level number, so callers can read
 * a level, phase-angle or rate sample at a given sample index. The constructor splits the input
 * list into primary and secondary groups by the channel-name suffix. It parses each HU/HI/HP name
 * into a kind, a content slot, a channel number and a level number, and stores them in psChannels.
 * GetIECData then builds psIECChannels the same way for IHU/IHI names, and SetChannels fills the
 * Urms/Irms/P maps that GetChannel reads. Callers turn a display name into a ChannelInfo with
 * GetChannelInfo and pass it to the getters, which wrap the channel they find in a new
 * MeasureItemValue or return one shared empty value.
 */
using BRILAVEL.GENNECT.One.TimeSeries;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class PowerDegreeManager
    {
        /// <summary>
        /// Highest level number parsed from any HU/HI/HP name across both groups; IHU/IHI names
        /// never raise it, and it stays 0 when no name parses.
        /// </summary>
        public int DegreeMaxCount { get; private set; }

        /// <summary>
        /// 副計器データを含むかどうか
        /// </summary>
        public bool IsSecondary { get; private set; }

        /// <summary>
        /// IEC対応波形が有るかどうか
        /// </summary>
        public bool IsIEC { get; private set; }

        /// <summary>
        /// The numeric values double as dictionary keys: the constructor and GetIECData cast the
        /// count of groups already stored to this type, so the first stored group becomes Primary
        /// (0) and the second becomes Secondary (1).
        /// </summary>
        public enum InstrumentType
        {
            Primary = 0,
            Secondary,
        }
        public static string InstrumentPrimary = "Pri";
        public static string InstrumentSecondary = "Sec";

        /// <summary>
        /// Each value is also the slot index into the HU/HI/HP arrays of a MeasureItem: Level is
        /// slot 0 (filled from an "L" name), PhaseAngle is slot 1 ("P") and RateOfContent is slot 2
        /// ("D").
        /// </summary>
        public enum ContentType
        {
            Level = 0,
            PhaseAngle,
            RateOfContent
        }

        /// <summary>
        /// One sample read from a channel. A NaN number together with the text "None" marks a
        /// missing value, and a special-plot sample keeps its label text while its number becomes
        /// NaN.
        /// </summary>
        public class MeasureItemValue
        {
            public double Value { get; set; } = double.NaN;
            public string TextValue { get; set; } = "None";
            public string ValueUnit { get; set; } = string.Empty;
            public double Angle { get; set; } = double.NaN;
            public string TextAngle { get; set; } = "None";
            public string AngleUnit { get; set; } = string.Empty;
            public double Range { get; set; } = double.NaN;
            /// <summary>
            /// True only when both Value and Angle hold numbers. The single-channel constructor
            /// sets Angle to 0, so for those results only Value decides the outcome.
            /// </summary>
            public bool IsValidate
            {
                get
                {
                    if (double.IsNaN(this.Value))
                    {
                        return false;
                    }
                    if (double.IsNaN(this.Angle))
                    {
                        return false;
                    }
                    return true;
                }
            }

            public MeasureItemValue()
            {
            }

            /// <summary>
            /// Pairs a level channel (item[0]) with a phase-angle channel (item[1]) at one sample
            /// index; item[2] is never read, and either of the first two may be null, which leaves
            /// that half at its NaN/"None" default.
            /// </summary>
            public MeasureItemValue(ChannelMetaData[] item, long index)
            {
                this.ValueUnit = string.Empty;
                this.AngleUnit = string.Empty;
                string key;

                if (item[0] != null)
                {
                    this.Value = item[0].GetValue(index);
                    // Display text uses three significant digits, e.g. 123.456 becomes "123" and
                    // 0.012345 becomes "0.0123". The lookup key uses plain "G", so it must match
                    // the SpecialPlotValues keys exactly as text.
                    this.TextValue = this.Value.ToString("G3", CultureInfo.InvariantCulture);
                    key = this.Value.ToString("G", CultureInfo.InvariantCulture);
                    if (item[0].SpecialPlotValues.ContainsKey(key))
                    {
                        this.TextValue = item[0].SpecialPlotValues[key];
                        this.Value = double.NaN;
                    }
                    else
                    {
                        // The unit from CHUN is recorded only for ordinary samples; a special
                        // sample keeps an empty ValueUnit.
                        if (item[0]._Measurement.ContainsKey("CHUN"))
                        {
                            this.ValueUnit = item[0]._Measurement["CHUN"];
                        }
                    }
                }
                if (item[1] != null)
                {
                    this.Angle = item[1].GetValue(index);
                    this.TextAngle = this.Angle.ToString("G3", CultureInfo.InvariantCulture);
                    key = this.Angle.ToString("G", CultureInfo.InvariantCulture);
                    if (item[1].SpecialPlotValues.ContainsKey(key))
                    {
                        this.TextAngle = item[1].SpecialPlotValues[key];
                        // A special angle sample clears Angle, so IsValidate turns false while
                        // Value keeps the level sample.
                        this.Angle = double.NaN;
                    }
                    else
                    {
                        if (item[1]._Measurement.ContainsKey("CHUN"))
                        {
                            this.AngleUnit = item[1]._Measurement["CHUN"];
                        }
                    }
                }
                // Range starts at 1 and becomes the reciprocal of the first number found in the
                // level channel's CRNG entry. For example, "600 V" gives 600 and a Range of about
                // 0.00167. A CRNG of 0 yields positive infinity, and text with no number leaves
                // Range at 1.
                this.Range = 1;
                double d;
                if (item[0] != null && item[0]._Measurement.ContainsKey("CRNG") &&
                    double.TryParse(Regex.Match(item[0]._Measurement["CRNG"], @"[+-]?(?:\d+\.?\d*|\.\d+)(?:[eE][+-]?\d+)?").Value, out d))
                {
                    this.Range = 1 / d;
                }
            }
            /// <summary>
            /// Wraps a single channel. Angle is forced to 0 so IsValidate depends only on Value;
            /// units stay empty and Range stays NaN because this path never reads CHUN or CRNG.
            /// </summary>
            public MeasureItemValue(ChannelMetaData item, long index)
            {
                this.Value = item.GetValue(index);
                var key = this.Value.ToString("G", CultureInfo.InvariantCulture);
                if (item.SpecialPlotValues.ContainsKey(key))
                {
                    this.TextValue = item.SpecialPlotValues[key];
                    this.Value = double.NaN;
                }
                else
                {
                    this.TextValue = this.Value.ToString("G3", CultureInfo.InvariantCulture);
                }
                this.Angle = 0d;
            }

            /// <summary>
            /// Builds a fixed-point format from the CHDG digit count, using its absolute value: "2"
            /// or "-2" gives "F2". A missing or non-integer CHDG gives "F0".
            /// </summary>
            private string GetResolution(ChannelMetaData channelMetaData)
            {
                var format = "F0";
                int digit;
                if (channelMetaData._Measurement.ContainsKey("CHDG") &&
                int.TryParse(channelMetaData._Measurement["CHDG"], out digit))
                {
                    format = String.Format("F{0}", Math.Abs(digit));
                }
                return format;
            }
        }

        /// <summary>
        /// Lookup key used by the getters. When GetChannelInfo cannot split the name, the fields
        /// keep their defaults: Primary, a null ChannelType and channel 0.
        /// </summary>
        public class ChannelInfo
        {
            public InstrumentType Instrument;
            public string ChannelType;
            public int ChannelNo;

            public ChannelInfo()
            {
            }
        }

        /// <summary>
        /// Holds the channels for one channel number and level number; each array is indexed by
        /// ContentType, and a slot stays null when no matching name was seen.
        /// </summary>
        private class MeasureItem
        {
            public ChannelMetaData[] HU = new ChannelMetaData[3];
            public ChannelMetaData[] HI = new ChannelMetaData[3];
            public ChannelMetaData[] HP = new ChannelMetaData[3];
        }

        /// <summary>
        /// Per instrument, maps the channel-number text (e.g. "3") to the Urms, Irms or P channel
        /// chosen by SetChannels; GetChannel reads these maps.
        /// </summary>
        private Dictionary<InstrumentType, Dictionary<string, ChannelMetaData>> channelsU = new Dictionary<InstrumentType, Dictionary<string, ChannelMetaData>>();
        private Dictionary<InstrumentType, Dictionary<string, ChannelMetaData>> channelsI = new Dictionary<InstrumentType, Dictionary<string, ChannelMetaData>>();
        private Dictionary<InstrumentType, Dictionary<string, ChannelMetaData>> channelsP = new Dictionary<InstrumentType, Dictionary<string, ChannelMetaData>>();

        // { "Pri": { "1": {"3": MeasureItem, "5": MeasureItem}, "2", ... }}
        private Dictionary<InstrumentType, Dictionary<int, Dictionary<int, MeasureItem>>> psChannels = new Dictionary<InstrumentType, Dictionary<int, Dictionary<int, MeasureItem>>>();
        /// <summary>
        /// Same shape as psChannels, but built from IHU/IHI names by GetIECData, which fills only
        /// slots 0 and 2.
        /// </summary>
        private Dictionary<InstrumentType, Dictionary<int, Dictionary<int, MeasureItem>>> psIECChannels = new Dictionary<InstrumentType, Dictionary<int, Dictionary<int, MeasureItem>>>();

        /// <summary>
        /// Returned by every getter on a miss, and the same instance each time, so changing its
        /// settable properties changes every later empty result.
        /// </summary>
        private MeasureItemValue emptyMeasureItemValue = new MeasureItemValue();

        private readonly string secondarySuffix = "SC";        // 副現器を示す channel_name の接尾語

        public PowerDegreeManager(List<ChannelMetaData> list, List<ChannelMetaData> refChannelMetaDatas)
        {
            var group = new List<List<ChannelMetaData>>();
            // The split is by name alone: every name that does not end in "SC" goes to the first
            // group, even names that later fail to parse.
            var primaryGroup = list.Where(ch => !ch._Name.EndsWith(secondarySuffix)).ToList();
            var secondaryGroup = list.Where(ch => ch._Name.EndsWith(secondarySuffix)).ToList();

            group.Add(primaryGroup);
            group.Add(secondaryGroup);

            this.DegreeMaxCount = 0;
            this.IsSecondary = false;
            this.IsIEC = false;

            // Names are cut into runs of capital letters and runs of digits. For example,
            // "HU_L01_05" gives the letter runs "HU" and "L" and the digit runs "01" and "05", so
            // it becomes channel 1, level 5, Level slot.
            Regex regexCH = new Regex("[A-Z]+");
            Regex regexNo = new Regex(@"\d+");
            foreach (var channelMetaDataList in group)
            {
                if (channelMetaDataList.Count == 0)
                {
                    continue;
                }
                var measureItemsDict = new Dictionary<int, Dictionary<int, MeasureItem>>();
                foreach (var channelMetaData in channelMetaDataList)
                {
                    var ch = channelMetaData;
                    // Names shorter than seven characters are dropped before any regex work, so
                    // short names such as the Urms/Irms/P channels never reach psChannels.
                    if (ch._Name.Length < 7)
                    {
                        continue;
                    }

                    //Matchコレクション取得
                    MatchCollection m_CH = regexCH.Matches(ch._Name);
                    MatchCollection m_No = regexNo.Matches(ch._Name);

                    // At least two letter runs are required because the second one picks the slot.
                    // Exactly two digit runs are required because they become the channel number
                    // and the level number in that order.
                    if (m_CH.Count < 2 || m_No.Count != 2)
                    {
                        continue;
                    }

                    if (!(m_CH[0].Value == "HU" || m_CH[0].Value == "HI" || m_CH[0].Value == "HP"))
                    {
                        continue;
                    }
                    int channel_no, level_no;
                    if (!int.TryParse(m_No[0].Value, out channel_no) || !int.TryParse(m_No[1].Value, out level_no))
                    {
                        continue;
                    }
                    // The maximum is tracked across both groups, so a secondary level higher than
                    // any primary one still raises DegreeMaxCount.
                    if (level_no > DegreeMaxCount)
                    {
                        DegreeMaxCount = level_no;
                    }
                    Dictionary<int, MeasureItem> measureItems;
                    if (measureItemsDict.ContainsKey(channel_no))
                    {
                        measureItems = measureItemsDict[channel_no];
                    }
                    else
                    {
                        measureItems = new Dictionary<int, MeasureItem>();
                        measureItemsDict[channel_no] = measureItems;
                    }
                    MeasureItem measureItem;
                    if (measureItems.ContainsKey(level_no))
                    {
                        measureItem = measureItems[level_no];
                    }
                    else
                    {
                        // The level entry is created before the slot is chosen. A second letter
                        // run other than L, P or D therefore leaves a MeasureItem with all slots
                        // null, and the getters answer such an entry with the empty value.
                        measureItem = new MeasureItem();
                        measureItems[level_no] = measureItem;
                    }
                    // A repeated kind, slot, channel and level overwrites the earlier channel, so
                    // the last matching name in the list wins.
                    if (m_CH[0].Value == "HU")
                    {
                        switch (m_CH[1].Value)
                        {
                            case "L":
                                measureItem.HU[0] = channelMetaData;
                                break;
                            case "P":
                                measureItem.HU[1] = channelMetaData;
                                break;
                            case "D":
                                measureItem.HU[2] = channelMetaData;
                                break;
                        }
                    }
                    else if (m_CH[0].Value == "HI")
                    {
                        switch (m_CH[1].Value)
                        {
                            case "L":
                                measureItem.HI[0] = channelMetaData;
                                break;
                            case "P":
                                measureItem.HI[1] = channelMetaData;
                                break;
                            case "D":
                                measureItem.HI[2] = channelMetaData;
                                break;
                        }
                    }
                    else if (m_CH[0].Value == "HP")
                    {
                        switch (m_CH[1].Value)
                        {
                            case "L":
                                measureItem.HP[0] = channelMetaData;
                                break;
                            case "P":
                                measureItem.HP[1] = channelMetaData;
                                break;
                            case "D":
                                measureItem.HP[2] = channelMetaData;
                                break;
                        }
                    }
                }

                // The key is the number of groups already stored. If the primary group is empty it
                // is skipped, so a secondary-only list ends up stored under Primary.
                var instrument = (InstrumentType)this.psChannels.Count;

                this.psChannels[instrument] = measureItemsDict;
                var channelU = new Dictionary<string, ChannelMetaData>();
                var channelI = new Dictionary<string, ChannelMetaData>();
                var channelP = new Dictionary<string, ChannelMetaData>();
                // SetChannels receives the same group, so the Urms/Irms/P maps are keyed by the
                // same instrument as psChannels.
                SetChannels(channelMetaDataList.ToList(), refChannelMetaDatas, channelU, channelI, channelP);
                this.channelsU[instrument] = channelU;
                this.channelsI[instrument] = channelI;
                this.channelsP[instrument] = channelP;
            }
            this.IsSecondary = secondaryGroup.Count != 0;
            // Runs after psChannels is complete and parses the same groups again, this time
            // keeping only IHU/IHI names.
            GetIECData(group, refChannelMetaDatas);
        }

        /// <summary>
        /// Only the exact, case-sensitive text "Sec" maps to Secondary; any other text, including
        /// null, falls back to Primary.
        /// </summary>
        public InstrumentType GetInstrumentType(string text)
        {
            if (text == PowerDegreeManager.InstrumentSecondary)
            {
                return InstrumentType.Secondary;
            }
            else
            {
                return InstrumentType.Primary;
            }
        }

        /// <summary>
        /// Expects "&lt;instrument&gt;_&lt;kind&gt;&lt;number&gt;". For example, "Sec_U2" gives
        /// Secondary, kind "U" and channel 2, while a name without exactly one underscore returns
        /// the default ChannelInfo.
        /// </summary>
        public ChannelInfo GetChannelInfo(string ch_name)
        {
            var info = new ChannelInfo();
            string[] strs = Regex.Split(ch_name, @"_");
            if (strs.Length == 2)
            {
                string no = Regex.Replace(strs[1], @"[^0-9]", string.Empty);
                info.Instrument = this.GetInstrumentType(strs[0]);
                info.ChannelType = strs[1][0].ToString();
                // The digits are gathered from anywhere in the second part ("U1a2" gives 12).
                // int.Parse throws when that part holds no digit.
                info.ChannelNo = int.Parse(no);
            }
            return info;
        }

        /// <summary>
        /// Reads a single content slot through the one-channel MeasureItemValue constructor, so the
        /// result carries no unit and no Range. Lookup order is instrument, then channel number,
        /// then level number, then kind.
        /// </summary>
        public MeasureItemValue GetUIPContentValue(ContentType contentType, ChannelInfo ch_info, int measure_no, long index)
        {
            // The instrument indexer throws KeyNotFoundException when that instrument's group had
            // no channels, because the constructor stored no entry for it.
            if (!this.psChannels[ch_info.Instrument].ContainsKey(ch_info.ChannelNo))
            {
                return this.emptyMeasureItemValue;
            }

            var contents = this.psChannels[ch_info.Instrument][ch_info.ChannelNo];
            if (!contents.ContainsKey(measure_no))
            {
                return this.emptyMeasureItemValue;
            }

            if (ch_info.ChannelType == "U")
            {
                if (contents[measure_no].HU[(int)contentType] == null)
                {
                    return this.emptyMeasureItemValue;
                }
                return new MeasureItemValue(contents[measure_no].HU[(int)contentType], index);
            }
            else if (ch_info.ChannelType == "I")
            {
                if (contents[measure_no].HI[(int)contentType] == null)
                {
                    return this.emptyMeasureItemValue;
                }
                return new MeasureItemValue(contents[measure_no].HI[(int)contentType], index);
            }
            else if (ch_info.ChannelType == "P")
            {
                if (contents[measure_no].HP[(int)contentType] == null)
                {
                    return this.emptyMeasureItemValue;
                }
                return new MeasureItemValue(contents[measure_no].HP[(int)contentType], index);
            }
            else
            {
                return this.emptyMeasureItemValue;
            }
        }
        /// <summary>
        /// Same lookup as GetUIPContentValue, but over psIECChannels. A PhaseAngle request always
        /// gets the empty value, because GetIECData never fills slot 1.
        /// </summary>
        public MeasureItemValue GetUIPContentIECValue(ContentType contentType, ChannelInfo ch_info, int measure_no, long index)
        {
            if (!this.psIECChannels[ch_info.Instrument].ContainsKey(ch_info.ChannelNo))
            {
                return this.emptyMeasureItemValue;
            }

            var contents = this.psIECChannels[ch_info.Instrument][ch_info.ChannelNo];
            if (!contents.ContainsKey(measure_no))
            {
                return this.emptyMeasureItemValue;
            }

            if (ch_info.ChannelType == "U")
            {
                if (contents[measure_no].HU[(int)contentType] == null)
                {
                    return this.emptyMeasureItemValue;
                }
                return new MeasureItemValue(contents[measure_no].HU[(int)contentType], index);
            }
            else if (ch_info.ChannelType == "I")
            {
                if (contents[measure_no].HI[(int)contentType] == null)
                {
                    return this.emptyMeasureItemValue;
                }
                return new MeasureItemValue(contents[measure_no].HI[(int)contentType], index);
            }
            else if (ch_info.ChannelType == "P")
            {
                if (contents[measure_no].HP[(int)contentType] == null)
                {
                    return this.emptyMeasureItemValue;
                }
                return new MeasureItemValue(contents[measure_no].HP[(int)contentType], index);
            }
            else
            {
                return this.emptyMeasureItemValue;
            }
        }
        /// <summary>
        /// Returns the CHUN unit of the requested slot or an empty string. Only one level entry is
        /// consulted, so the unit is taken from that level's channel.
        /// </summary>
        public string GetUIPUnit(ContentType contentType, ChannelInfo ch_info)
        {
            if (!this.psChannels[ch_info.Instrument].ContainsKey(ch_info.ChannelNo))
            {
                return string.Empty;
            }
            var measures = this.psChannels[ch_info.Instrument][ch_info.ChannelNo];
            if (measures.Count == 0)
            {
                return string.Empty;
            }

            // Takes the first entry that the dictionary enumerates, which is not necessarily the
            // lowest level number.
            MeasureItem measure = measures.FirstOrDefault().Value;
            ChannelMeta ch_m = null;
            if (ch_info.ChannelType == "U")
            {
                ch_m = measure.HU[(int)contentType];
            }
            else if (ch_info.ChannelType == "I")
            {
                ch_m = measure.HI[(int)contentType];
            }
            else if (ch_info.ChannelType == "P")
            {
                ch_m = measure.HP[(int)contentType];
            }
            if (ch_m != null && ch_m._Measurement.ContainsKey("CHUN"))
            {
                return ch_m._Measurement["CHUN"];
            }
            return string.Empty;
        }
        /// <summary>
        /// Despite its result type, this returns a numeric format string ("F0" when nothing is
        /// found) built by the public GetResolution from the first level entry's channel.
        /// </summary>
        public string GetUIPRange(ContentType contentType, ChannelInfo ch_info)
        {
            var format = "F0";
            if (this.psChannels[ch_info.Instrument].ContainsKey(ch_info.ChannelNo))
            {
                var measures = this.psChannels[ch_info.Instrument][ch_info.ChannelNo];
                if (measures.Count != 0)
                {
                    //measures_dictの一つ目の要素
                    MeasureItem measure = measures.FirstOrDefault().Value;
                    ChannelMeta ch_m = null;
                    if (ch_info.ChannelType == "U")
                    {
                        ch_m = measure.HU[(int)contentType];
                    }
                    else if (ch_info.ChannelType == "I")
                    {
                        ch_m = measure.HI[(int)contentType];
                    }
                    else if (ch_info.ChannelType == "P")
                    {
                        ch_m = measure.HP[(int)contentType];
                    }
                    if (ch_m != null)
                    {
                        format = this.GetResolution(ch_m);
                    }
                }
            }
            return format;
        }

        /// <summary>
        /// Returns the level and phase angle of the voltage slots together, with units and a
        /// CRNG-based Range, through the array constructor. GetHIValue and GetHPValue do the same
        /// for current and power.
        /// </summary>
        public MeasureItemValue GetHUValue(ChannelInfo ch_info, int measure_no, long index)
        {
            if (!this.psChannels[ch_info.Instrument].ContainsKey(ch_info.ChannelNo))
            {
                return this.emptyMeasureItemValue;
            }

            var contents = this.psChannels[ch_info.Instrument][ch_info.ChannelNo];
            if (!contents.ContainsKey(measure_no))
            {
                return this.emptyMeasureItemValue;
            }

            return new MeasureItemValue(contents[measure_no].HU, index);
        }
        public MeasureItemValue GetHIValue(ChannelInfo ch_info, int measure_no, long index)
        {
            if (!this.psChannels[ch_info.Instrument].ContainsKey(ch_info.ChannelNo))
            {
                return this.emptyMeasureItemValue;
            }

            var contents = this.psChannels[ch_info.Instrument][ch_info.ChannelNo];
            if (!contents.ContainsKey(measure_no))
            {
                return this.emptyMeasureItemValue;
            }

            return new MeasureItemValue(contents[measure_no].HI, index);
        }
        public MeasureItemValue GetHPValue(ChannelInfo ch_info, int measure_no, long index)
        {
            if (!this.psChannels[ch_info.Instrument].ContainsKey(ch_info.ChannelNo))
            {
                return this.emptyMeasureItemValue;
            }

            var contents = this.psChannels[ch_info.Instrument][ch_info.ChannelNo];
            if (!contents.ContainsKey(measure_no))
            {
                return this.emptyMeasureItemValue;
            }

            return new MeasureItemValue(contents[measure_no].HP, index);
        }

        /// <summary>
        /// Looks up the Urms/Irms/P channel that SetChannels stored under the channel number's
        /// text; it returns null when the number or the kind is unknown, but throws when the
        /// instrument has no map.
        /// </summary>
        public ChannelMetaData GetChannel(ChannelInfo ch_info)
        {
            var key = ch_info.ChannelNo.ToString();
            if (ch_info.ChannelType == "U")
            {
                var ects = this.channelsU[ch_info.Instrument];
                if (ects.ContainsKey(key))
                {
                    return ects[key];
                }
                else
                {
                    return null;
                }
            }
            else if (ch_info.ChannelType == "I")
            {
                var exs = this.channelsI[ch_info.Instrument];
                if (exs.ContainsKey(key))
                {
                    return exs[key];
                }
                else
                {
                    return null;
                }
            }
            else if (ch_info.ChannelType == "P")
            {
                var events = this.channelsP[ch_info.Instrument];
                if (events.ContainsKey(key))
                {
                    return events[key];
                }
                else
                {
                    return null;
                }
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// These names serve as the name prefixes that SetChannels matches; an unknown mode gives
        /// an empty string.
        /// </summary>
        public string GetChannelName(string mode)
        {
            if (mode == "U")
            {
                return "Urms";
            }
            else if (mode == "I")
            {
                return "Irms";
            }
            else if (mode == "P")
            {
                return "P";
            }
            else
            {
                return string.Empty;
            }
        }


        /// <summary>
        /// For example, a CHDG of "3" gives "F3" and "-1" gives "F1"; a missing or non-integer CHDG
        /// leaves "F0".
        /// </summary>
        public string GetResolution(ChannelMeta channelMetaData)
        {
            var format = "F0";
            int digit;
            if (channelMetaData._Measurement.ContainsKey("CHDG") &&
            int.TryParse(channelMetaData._Measurement["CHDG"], out digit))
            {
                format = String.Format("F{0}", Math.Abs(digit));
            }
            return format;
        }

        /// <summary>
        /// Mirrors the constructor's parsing with three differences: it accepts only IHU/IHI, fills
        /// only the L and D slots, and sets IsIEC instead of DegreeMaxCount.
        /// </summary>
        private void GetIECData(List<List<ChannelMetaData>> group, List<ChannelMetaData> refChannelMetaDatas)
        {
            Regex regexCH = new Regex("[A-Z]+");
            Regex regexNo = new Regex(@"\d+");
            foreach (var channelMetaDataList in group)
            {
                if (channelMetaDataList.Count == 0)
                {
                    continue;
                }
                var measureItemsDict = new Dictionary<int, Dictionary<int, MeasureItem>>();
                foreach (var channelMetaData in channelMetaDataList)
                {
                    var ch = channelMetaData;
                    if (ch._Name.Length < 7)
                    {
                        continue;
                    }

                    //Matchコレクション取得
                    MatchCollection m_CH = regexCH.Matches(ch._Name);
                    MatchCollection m_No = regexNo.Matches(ch._Name);

                    if (m_CH.Count < 2 || m_No.Count != 2)
                    {
                        continue;
                    }

                    // Because [A-Z]+ takes the longest run, "IHU" is one token: IHU names are
                    // skipped by the constructor, and HU names are skipped here.
                    if (!(m_CH[0].Value == "IHU" || m_CH[0].Value == "IHI"))
                    {
                        continue;
                    }
                    int channel_no, level_no;
                    if (!int.TryParse(m_No[0].Value, out channel_no) || !int.TryParse(m_No[1].Value, out level_no))
                    {
                        continue;
                    }
                    Dictionary<int, MeasureItem> measureItems;
                    if (measureItemsDict.ContainsKey(channel_no))
                    {
                        measureItems = measureItemsDict[channel_no];
                    }
                    else
                    {
                        measureItems = new Dictionary<int, MeasureItem>();
                        measureItemsDict[channel_no] = measureItems;
                    }
                    MeasureItem measureItem;
                    if (measureItems.ContainsKey(level_no))
                    {
                        measureItem = measureItems[level_no];
                    }
                    else
                    {
                        measureItem = new MeasureItem();
                        measureItems[level_no] = measureItem;
                        // IsIEC turns true as soon as any IHU/IHI name creates a level entry, even
                        // when its second letter run fills no slot.
                        this.IsIEC = true;
                    }
                    if (m_CH[0].Value == "IHU")
                    {
                        switch (m_CH[1].Value)
                        {
                            case "L":
                                measureItem.HU[0] = channelMetaData;
                                break;
                            case "D":
                                measureItem.HU[2] = channelMetaData;
                                break;
                        }
                    }
                    else if (m_CH[0].Value == "IHI")
                    {
                        switch (m_CH[1].Value)
                        {
                            case "L":
                                measureItem.HI[0] = channelMetaData;
                                break;
                            case "D":
                                measureItem.HI[2] = channelMetaData;
                                break;
                        }
                    }
                }

                // Keyed by the count of groups already stored, as in the constructor, so the two
                // dictionaries agree on which group is Primary.
                var instrument = (InstrumentType)this.psIECChannels.Count;

                this.psIECChannels[instrument] = measureItemsDict;
            }
        }
        /// <summary>
        /// Collect voltage, current and power channels by channel number
        /// </summary>
        private void SetChannels(List<ChannelMetaData> channelMetaData, List<ChannelMetaData> refChannelMetaDatas, Dictionary<string, ChannelMetaData> chU,
                                    Dictionary<string, ChannelMetaData> chI, Dictionary<string, ChannelMetaData> chP)
        {
            // The position in dict matches the position in keywords, so the prefix found at index
            // i decides which map receives the channel.
            var dict = new Dictionary<string, ChannelMetaData>[] { chU, chI, chP };
            var keywords = new string[]
            {
                GetChannelName("U"),
                GetChannelName("I"),
                GetChannelName("P")
            };

            foreach (var ch in channelMetaData)
            {
                var ch_name = ch._Name;

                // Prefixes are tried in the order Urms, Irms, P, and the first one that matches
                // ends the search, whether or not the rest of the name is valid.
                for (var i = 0; i < keywords.Length; i++)
                {
                    if (ch_name.StartsWith(keywords[i]))
                    {
                        var key = ch_name.Substring(keywords[i].Length);
                        // set refs
                        if (key.EndsWith(this.secondarySuffix))
                        {
                            // channel name is secondary
                            key = key.Substring(0, key.Length - 2);
                        }
                        // The preceding code strips exactly two characters, the length of
                        // secondarySuffix. For example, "Urms3SC" leaves "3", while anything left
                        // that is not all digits drops the channel without trying another prefix.
                        if (!Regex.IsMatch(key, "^[0-9]+$"))
                        {
                            break;
                        }
                        ChannelMetaData ref_cmd = ch;
                        // When the reference list holds a channel with the same name, the first
                        // such channel is stored instead of the input channel.
                        var index = refChannelMetaDatas.FindIndex(x => x._Name == ch_name);
                        if (index >= 0)
                        {
                            ref_cmd = refChannelMetaDatas[index];
                        }
                        // A later channel with the same number and kind overwrites the earlier
                        // one, so primary and secondary copies never mix because each group gets
                        // its own maps.
                        dict[i][key] = ref_cmd;
                        break;
                    }
                }
            }
        }
    }
}
