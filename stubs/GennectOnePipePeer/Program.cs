// Stand-in for the parent program "GennectOne" (not in the tree): a small named-pipe peer.
// It listens as the receiver "GennectOne" of its own process id, prints every message that the
// viewer, the dashboard or SmartSiteUtility dispatch to it, and sends the viewer's receiver
// "TimeSeriesViewer" the stop commands the parent program gives.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Dispatchers;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Receivers;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;

namespace GennectOnePipePeer
{
    public static class Program
    {
        private const string ParentName = "GennectOne";

        private const string ViewerName = "TimeSeriesViewer";

        /// <summary>
        /// usage:
        ///   GennectOnePipePeer.exe                      listen; stdin: "NORMAL_STOP PID", "HARD_STOP PID", "quit"
        ///   GennectOnePipePeer.exe --send CMD --to PID [--name TimeSeriesViewer]
        ///   GennectOnePipePeer.exe --save-tmp KEY HEADERS.json   hand a header list over as the parent does
        /// </summary>
        public static int Main(string[] args)
        {
            if (args.Length >= 4 && args[0] == "--send" && args[2] == "--to")
            {
                string name = args.Length >= 6 && args[4] == "--name" ? args[5] : ViewerName;
                return Send(args[1], int.Parse(args[3]), name) ? 0 : 1;
            }
            if (args.Length == 3 && args[0] == "--save-tmp")
            {
                List<CommonHeader> headers;
                if (!CommonHeaderUtility.GetHeader(args[2], out headers))
                {
                    Console.Error.WriteLine("cannot read headers: " + args[2]);
                    return 1;
                }
                return CommonUtility.SaveToTmp(args[1], headers) ? 0 : 1;
            }
            return Listen();
        }

        private static int Listen()
        {
            var receiver = new Receiver(ParentName);
            receiver.ClientMessageReceivedCommonHeader += (connection, message) =>
            {
                Console.WriteLine("COMMONHEADER {0} {1}", message.SenderId?.Value,
                    JsonSerializer.Serialize(message.CommonHeaders, Encoding.UTF8));
            };
            receiver.ClientMessageReceivedCommand += (connection, message) =>
            {
                Console.WriteLine("COMMAND {0} {1}", message.SenderId?.Value, message.CommandData);
            };
            receiver.Error += e => Console.Error.WriteLine("ERROR " + e.Message);
            receiver.Start();
            Console.WriteLine("READY pid={0} receiver={1}", Process.GetCurrentProcess().Id, receiver.ReceiverId.Value);

            string line;
            while ((line = Console.ReadLine()) != null)
            {
                string[] parts = line.Trim().Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                if (parts.Length == 0)
                {
                    continue;
                }
                if (parts[0] == "quit")
                {
                    break;
                }
                int pid;
                if (parts.Length == 2 && int.TryParse(parts[1], out pid))
                {
                    Send(parts[0], pid, ViewerName);
                }
                else
                {
                    Console.WriteLine("usage: NORMAL_STOP PID | HARD_STOP PID | quit");
                }
            }
            receiver.Stop();
            return 0;
        }

        private static bool Send(string command, int pid, string name)
        {
            var dispatcher = new Dispatcher(ParentName, new IpcGuidReceiver(pid, name));
            dispatcher.Start();
            try
            {
                dispatcher.SendMessage(new IpcCommandMessage(new IpcGuidDispatcher(ParentName), command));
                Console.WriteLine("SENT {0} to {1}", command, pid);
                return true;
            }
            catch (Exception e)
            {
                Console.WriteLine("FAILED {0} to {1}: {2}", command, pid, e.Message);
                return false;
            }
            finally
            {
                dispatcher.Stop();
            }
        }
    }
}
