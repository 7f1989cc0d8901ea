// Stand-in for a LAN measuring instrument (the devices that 015 BRILAVEL.GENNECT.Communication
// talks to over TCP). It listens on 127.0.0.1 only, answers the text queries the drivers send
// (one CRLF-terminated reply per query, nothing for plain commands) and computes its readings
// from the clock, so no reply is canned.
//
// Usage: LoopbackInstrument.exe --model LR8450 --serial 123456789 --port 8802
//            --channels CH1__U1,CH1__U2,CH2__U1 [--version V1.20] [--mute] [--garble]
//   --version sets the firmware version of the "*IDN?" reply (V1.00 when not given).
//   --port 0 picks a free port. The first stdout line is "LISTENING <port>".
//   --mute accepts connections but never answers (an instrument that hangs).
//   --garble makes a power instrument answer its measurement queries with "ERROR".
//   Every reply is also written to stdout as "REPLY <query> => <reply>".
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace LoopbackInstrument
{
    public static class Program
    {
        private static readonly object ConsoleLock = new object();

        public static int Main(string[] args)
        {
            var options = ParseArgs(args);
            string model = Get(options, "model", "LR8450");
            string serial = Get(options, "serial", "000000001");
            int port = int.Parse(Get(options, "port", "0"));
            var channels = new List<string>(Get(options, "channels", "CH1__U1").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
            bool mute = options.ContainsKey("mute");
            bool garble = options.ContainsKey("garble");

            Instrument instrument = Instrument.Create(model, serial, channels, garble);
            instrument.Version = Get(options, "version", instrument.Version);

            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Write("LISTENING " + ((IPEndPoint)listener.LocalEndpoint).Port);

            while (true)
            {
                TcpClient client;
                try
                {
                    client = listener.AcceptTcpClient();
                }
                catch (SocketException)
                {
                    break;
                }
                var thread = new Thread(() => Serve(client, instrument, mute));
                thread.IsBackground = true;
                thread.Start();
            }
            return 0;
        }

        private static void Serve(TcpClient client, Instrument instrument, bool mute)
        {
            using (client)
            {
                try
                {
                    var stream = client.GetStream();
                    var reader = new StreamReader(stream, Encoding.UTF8);
                    string line;
                    while ((line = reader.ReadLine()) != null)
                    {
                        line = line.Trim();
                        if (line.Length == 0 || mute)
                        {
                            continue;
                        }
                        // Several commands may come in one line, separated by ';'.
                        var replies = new List<string>();
                        foreach (var part in line.Split(';'))
                        {
                            string reply = instrument.Handle(part.Trim());
                            if (reply != null)
                            {
                                replies.Add(reply);
                                Write("REPLY " + part.Trim() + " => " + reply);
                            }
                        }
                        if (replies.Count > 0)
                        {
                            byte[] bytes = Encoding.UTF8.GetBytes(string.Join(";", replies) + "\r\n");
                            stream.Write(bytes, 0, bytes.Length);
                        }
                    }
                }
                catch (IOException)
                {
                }
                catch (ObjectDisposedException)
                {
                }
            }
        }

        public static void Write(string text)
        {
            lock (ConsoleLock)
            {
                Console.Out.WriteLine(text);
                Console.Out.Flush();
            }
        }

        private static Dictionary<string, string> ParseArgs(string[] args)
        {
            var result = new Dictionary<string, string>();
            for (int i = 0; i < args.Length; i++)
            {
                if (!args[i].StartsWith("--"))
                {
                    continue;
                }
                string key = args[i].Substring(2);
                if (i + 1 < args.Length && !args[i + 1].StartsWith("--"))
                {
                    result[key] = args[++i];
                }
                else
                {
                    result[key] = string.Empty;
                }
            }
            return result;
        }

        private static string Get(Dictionary<string, string> options, string key, string defaultValue)
        {
            string value;
            return options.TryGetValue(key, out value) ? value : defaultValue;
        }
    }
}
