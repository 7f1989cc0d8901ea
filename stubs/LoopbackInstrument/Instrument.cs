// Stand-in for a LAN measuring instrument (see Program.cs): the common part of the simulated
// instruments and the ":HOK" command family of the data loggers and recorders.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace LoopbackInstrument
{
    public abstract class Instrument
    {
        protected readonly string Model;
        protected readonly string Serial;
        protected readonly List<string> Channels;
        /// <summary>The firmware version in the "*IDN?" reply (--version).</summary>
        public string Version = "V1.00";
        protected readonly object StateLock = new object();
        protected bool Running;
        private readonly DateTime mStarted = DateTime.Now;

        protected Instrument(string model, string serial, List<string> channels)
        {
            Model = model;
            Serial = serial;
            Channels = channels;
        }

        public static Instrument Create(string model, string serial, List<string> channels, bool garble)
        {
            if (model.StartsWith("PW") || model.StartsWith("PQ3100") || model.StartsWith("3390"))
            {
                return new PowerInstrument(model, serial, channels, garble);
            }
            return new HokInstrument(model, serial, channels);
        }

        /// <summary>
        /// The reply to one command, or null for a plain command that gets no reply.
        /// </summary>
        public string Handle(string command)
        {
            lock (StateLock)
            {
                string header = command.Split(' ')[0].ToUpperInvariant();
                string argument = command.Length > header.Length ? command.Substring(header.Length).Trim() : string.Empty;
                if (!header.EndsWith("?"))
                {
                    Execute(header, argument);
                    return null;
                }
                if (header == "*IDN?")
                {
                    return string.Format("BRILAVEL,{0},{1},{2}", Model, Serial, Version);
                }
                // *ESR? and *STB? always answer 0 and *OPC? answers 1 at once, while under IEEE
                // 488.2 an instrument reports its current event status register and status byte
                // and answers *OPC? only when its pending operations have finished.
                if (header == "*ESR?" || header == "*STB?")
                {
                    return "0";
                }
                if (header == "*OPC?")
                {
                    return "1";
                }
                return Query(header, argument) ?? UnknownReply;
            }
        }

        protected virtual string UnknownReply
        {
            get { return "NONE"; }
        }

        protected abstract void Execute(string header, string argument);

        protected abstract string Query(string header, string argument);

        /// <summary>
        /// Reading of channel number index: amplitude (index + 1), period 10 s, phase index * 45°.
        /// </summary>
        protected double Reading(int index)
        {
            double t = (DateTime.Now - mStarted).TotalSeconds;
            return (index + 1) * Math.Sin(2 * Math.PI * t / 10.0 + index * Math.PI / 4);
        }

        /// <summary>
        /// Engineering notation as the instruments send it: the exponent is a multiple of 3
        /// (0.15236 is "+152.3600E-03").
        /// </summary>
        protected static string Exp(double value)
        {
            int exponent = value == 0 ? 0 : (int)Math.Floor(Math.Log10(Math.Abs(value)) / 3) * 3;
            double mantissa = Math.Round(value / Math.Pow(10, exponent), 4);
            if (Math.Abs(mantissa) >= 1000)
            {
                exponent += 3;
                mantissa = Math.Round(value / Math.Pow(10, exponent), 4);
            }
            return mantissa.ToString("+0.0000;-0.0000", CultureInfo.InvariantCulture) + "E" + exponent.ToString("+00;-00", CultureInfo.InvariantCulture);
        }
    }

    /// <summary>
    /// Data loggers and recorders answering ":HOK:..." (channel ids "x__y" or "x__y_zzz").
    /// </summary>
    public class HokInstrument : Instrument
    {
        public HokInstrument(string model, string serial, List<string> channels) : base(model, serial, channels)
        {
        }

        private static string X(string channel)
        {
            return channel.Split(new[] { "__" }, StringSplitOptions.None)[0];
        }

        private static string Y(string channel)
        {
            string rest = channel.Split(new[] { "__" }, StringSplitOptions.None).ElementAtOrDefault(1) ?? string.Empty;
            int z = rest.IndexOf('_');
            return z >= 0 ? rest.Substring(0, z) : rest;
        }

        private static string Z(string channel)
        {
            string rest = channel.Split(new[] { "__" }, StringSplitOptions.None).ElementAtOrDefault(1) ?? string.Empty;
            int z = rest.IndexOf('_');
            return z >= 0 ? rest.Substring(z + 1) : null;
        }

        protected override void Execute(string header, string argument)
        {
            if (header == ":START" || header == ":HOK:FORCEDSTART")
            {
                Running = true;
            }
            else if (header == ":STOP" || header == ":HOK:FORCEDSTOP")
            {
                Running = false;
            }
        }

        protected override string Query(string header, string argument)
        {
            string[] args = argument.Split(',').Select(a => a.Trim()).ToArray();
            switch (header)
            {
                case ":HOK:CMD:VER?":
                    return "1.02";
                case ":HOK:STAT?":
                case ":HOK:STATUS?":
                    return Running ? "RUN" : "STOP";
                case ":DISPLAY:CHANGE?":
                    return "MONITOR";
                case ":STATUS?":
                    return Running ? "1" : "0";
                case ":HOK:XCAT?":
                    return string.Join(",", Channels.Select(X).Distinct());
                case ":HOK:YCAT?":
                    {
                        var ys = Channels.Where(c => X(c) == args[0]).Select(Y).Distinct().ToList();
                        return ys.Count > 0 ? string.Join(",", ys) : "NONE";
                    }
                case ":HOK:ZCAT?":
                    {
                        if (argument.Length == 0)
                        {
                            return Channels.Any(c => Z(c) != null) ? "Z" : "NONE";
                        }
                        var zs = Channels.Where(c => X(c) == args[0] && Y(c) == args.ElementAtOrDefault(1) && Z(c) != null)
                            .Select(c => Z(c).TrimStart('0')).ToList();
                        return zs.Count > 0 ? string.Join(",", zs.Select(z => z.Length == 0 ? "0" : z)) : "NONE";
                    }
                case ":HOK:YFETC?":
                    {
                        var ys = Channels.Where(c => X(c) == args[0]).Select(Y).Distinct().ToList();
                        if (ys.Count == 0)
                        {
                            return "NONE";
                        }
                        return string.Join(",", ys.Select(y =>
                        {
                            int index = Channels.FindIndex(c => X(c) == args[0] && Y(c) == y);
                            return Exp(Reading(index)) + " V";
                        }));
                    }
                case ":HOK:ZFETC?":
                    {
                        var zs = Channels.Where(c => X(c) == args[0] && Y(c) == args.ElementAtOrDefault(1) && Z(c) != null).ToList();
                        if (zs.Count == 0)
                        {
                            return "NONE";
                        }
                        return string.Join(",", zs.Select(c => Exp(Reading(Channels.IndexOf(c))) + " V"));
                    }
            }
            return null;
        }
    }
}
