// Stand-in for a LAN measuring instrument (see Program.cs): the power loggers, power analyzers and
// power meters. Measurement queries answer "NAME value" records (';'-separated for loggers and
// meters, ','-separated for analyzers) for the channels given on the command line; with the
// header off, other replies carry no header.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace LoopbackInstrument
{
    public class PowerInstrument : Instrument
    {
        private readonly bool mIsAnalyzer;
        private readonly bool mIsMeter;
        private readonly bool mGarble;
        private bool mHeader;

        public PowerInstrument(string model, string serial, List<string> channels, bool garble) : base(model, serial, channels)
        {
            mIsAnalyzer = model.StartsWith("PW339") || model.StartsWith("3390") || model.StartsWith("PW6001");
            mIsMeter = model.StartsWith("PQ");
            mGarble = garble;
        }

        /// <summary>
        /// The power meter answers AVG/MAX/MIN channels through queries of their own; the power
        /// loggers name their statistics in the channel (U1_AVG) of the plain power query.
        /// </summary>
        private bool IsStatistic(string channel)
        {
            return mIsMeter && Regex.IsMatch(channel, "_(AVG|MAX|MIN)$");
        }

        private char Separator
        {
            get { return mIsAnalyzer ? ',' : ';'; }
        }

        protected override string UnknownReply
        {
            get { return "0"; }
        }

        protected override void Execute(string header, string argument)
        {
            if (header == ":HEADER")
            {
                mHeader = argument.ToUpperInvariant() == "ON";
            }
            else if (header == ":INTEGRATE:START" || header == ":START")
            {
                Running = true;
            }
            else if (header == ":INTEGRATE:STOP" || header == ":STOP")
            {
                Running = false;
            }
        }

        private bool IsHarmonic(string channel)
        {
            if (mIsAnalyzer)
            {
                return channel.StartsWith("H") && channel != "HFREQ";
            }
            return channel.Contains("THD") || Regex.IsMatch(channel, "_[0-9]+$");
        }

        private bool IsNoise(string channel)
        {
            return mIsAnalyzer && (channel.StartsWith("UN") || channel.StartsWith("IN"));
        }

        private bool IsDemand(string channel)
        {
            return channel.StartsWith("DEM");
        }

        /// <summary>
        /// "NAME value" records of the channels chosen by the filter.
        /// </summary>
        private string Records(Func<string, bool> filter, Func<string, string> name)
        {
            if (mGarble)
            {
                return "ERROR";
            }
            var records = new List<string>();
            for (int i = 0; i < Channels.Count; i++)
            {
                if (filter(Channels[i]))
                {
                    string value = Exp(Reading(i));
                    records.Add(mHeader ? name(Channels[i]) + " " + value : value);
                }
            }
            return string.Join(Separator.ToString(), records);
        }

        protected override string Query(string header, string argument)
        {
            Func<string, string> same = c => c;
            switch (header)
            {
                case ":MEASURE?":
                case ":MEAS?":
                    if (argument.Length > 0)
                    {
                        // Items asked by name are all answered, in the order asked.
                        var asked = argument.Split(',').Select(a => a.Trim()).ToList();
                        if (mGarble)
                        {
                            return "ERROR";
                        }
                        return string.Join(",", asked.Select((a, i) =>
                        {
                            string value = Exp(Reading(Channels.Contains(a) ? Channels.IndexOf(a) : Channels.Count + i));
                            return mHeader ? a + " " + value : value;
                        }));
                    }
                    // The analyzers' harmonic frequency comes with the harmonic reply only.
                    return Records(c => !IsHarmonic(c) && !IsNoise(c) && !IsDemand(c) && !(mIsAnalyzer && c == "HFREQ"), same);
                case ":MEASURE:POWER?":
                    return Records(c => !IsHarmonic(c) && !IsDemand(c) && !IsStatistic(c), same);
                case ":MEASURE:HARMONIC?":
                    // Analyzers name harmonic records without the '_' before the order
                    // (HU1L005 for the channel HU1L_005) and always add the harmonic frequency.
                    if (mIsAnalyzer)
                    {
                        string records = Records(IsHarmonic, c => c.Replace("_", string.Empty));
                        return mGarble ? records : (records.Length > 0 ? records + "," : string.Empty) + (mHeader ? "HFREQ " : string.Empty) + Exp(50.0);
                    }
                    return Records(c => IsHarmonic(c) && !IsStatistic(c), same);
                case ":MEASURE:NOISEPEAK?":
                    return Records(IsNoise, same);
                case ":MEASURE:DEMAND?":
                    return Records(IsDemand, same);
                case ":MEASURE:POWER:AVG?":
                case ":MEASURE:POWER:MAX?":
                case ":MEASURE:POWER:MIN?":
                case ":MEASURE:HARMONIC:AVG?":
                case ":MEASURE:HARMONIC:MAX?":
                case ":MEASURE:HARMONIC:MIN?":
                    {
                        string kind = header.Substring(header.LastIndexOf(':') + 1).TrimEnd('?');
                        bool harmonic = header.Contains("HARMONIC");
                        return Records(c => c.EndsWith("_" + kind) && IsHarmonic(c.Substring(0, c.Length - kind.Length - 1)) == harmonic, same);
                    }
            }
            return WithHeader(header, Setting(header));
        }

        private string Setting(string header)
        {
            if (header == ":INTEGRATE:STATE?")
            {
                return Running ? "RUN" : "RESET";
            }
            if (header == ":MODE?")
            {
                return "TYPE1";
            }
            if (header.StartsWith(":INTEGRATE:MODE"))
            {
                return "RMS";
            }
            if (header.Contains("UNIT"))
            {
                return "V";
            }
            if (header == ":INTERVAL?")
            {
                return "1S";
            }
            if (header.Contains("FREQUENCY") || header == ":MOTOR:MODE?")
            {
                return "OFF";
            }
            return null;
        }

        private string WithHeader(string header, string value)
        {
            if (value == null)
            {
                return null;
            }
            return mHeader ? header.TrimEnd('?') + " " + value : value;
        }
    }
}
