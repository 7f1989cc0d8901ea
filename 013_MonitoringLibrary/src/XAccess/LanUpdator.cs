using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using BRILAVEL.GENNECT.One.Common.Model;

namespace MonitoringLibrary.XAccess
{
    /// <summary>
    /// What a listener does after a LAN update.
    /// </summary>
    [Flags]
    public enum NextAction
    {
        None = 0,
        ChannelSelection = 1,
    }

    /// <summary>
    /// The end of a scan: the completion handed to the scan, called once the list shows the
    /// result.
    /// </summary>
    public class LanScanCompletedEventArgs : EventArgs
    {
        public Action<object> Completion { get; set; }
    }

    public class LanRepositoryUpdatedEventArgs : EventArgs
    {
        public NextAction Next { get; set; } = NextAction.None;
        public FunctionalityType FunctionType { get; set; }
        public LanScanCompletedEventArgs LanScanCompletedEventArg { get; set; }
    }

    public class InterfaceUpdateEventArgs : EventArgs
    {
        public EInstInterface Type { get; set; }
    }

    /// <summary>
    /// Finds LAN instruments and checks their connections, on a worker thread, and raises
    /// LanRepositoryUpdated when the repository holds the result. An instrument is found by
    /// asking "*IDN?" on the instrument ports of the addresses named by the setting
    /// LanScanAddresses (127.0.0.1 when unset); no other address is reached.
    /// </summary>
    public class LanUpdator
    {
        private const int ConnectTimeoutMs = 1000;
        private const int ReceiveTimeoutMs = 2000;

        private readonly RepositoryInterface mRepository;

        public event EventHandler<LanRepositoryUpdatedEventArgs> LanRepositoryUpdated;

        public LanUpdator(RepositoryInterface repository)
        {
            mRepository = repository;
        }

        /// <summary>
        /// The addresses a scan asks (setting LanScanAddresses, comma-separated).
        /// </summary>
        public static List<string> ScanAddresses
        {
            get
            {
                string setting = null;
                try
                {
                    setting = ConfigurationManager.AppSettings["LanScanAddresses"];
                }
                catch (ConfigurationErrorsException)
                {
                }
                if (string.IsNullOrWhiteSpace(setting))
                {
                    setting = "127.0.0.1";
                }
                return setting.Split(',').Select(a => a.Trim()).Where(a => a.Length > 0).ToList();
            }
        }

        /// <summary>
        /// Looks for instruments on the named instrument ports.
        /// </summary>
        public void ExecuteArpScan(bool toAll, Action<object> completion)
        {
            Run(() => Scan(), completion);
        }

        /// <summary>
        /// Looks for instruments on the named and the hand-added ports.
        /// </summary>
        public void ExecuteArpPortSan(bool toAll, Action<object> completion)
        {
            Run(() => Scan(), completion);
        }

        /// <summary>
        /// Marks the entries as being checked until ExecuteTcpConnection reports them.
        /// </summary>
        public void ExecuteStartCheckConnectionAnimation(List<string> uuids)
        {
            if (uuids == null)
            {
                return;
            }
            foreach (var lan in mRepository.LanRepository.Where(l => uuids.Contains(l.Uuid)))
            {
                lan.ReadyState = ELanReadyState.Current;
            }
        }

        /// <summary>
        /// Connects to each entry (all of them with toAll) and identifies the instrument there; an
        /// entry that answers is Ready, one that does not is Disconnected.
        /// </summary>
        public void ExecuteTcpConnection(List<string> uuids, bool toAll, Action<object> completion)
        {
            var targets = mRepository.LanRepository.Where(l => !l.IsEmpty && (toAll || (uuids != null && uuids.Contains(l.Uuid)))).ToList();
            Run(() =>
            {
                foreach (var lan in targets)
                {
                    var idn = QueryIdn(lan.Ip, int.Parse(lan.Port));
                    if (idn != null)
                    {
                        SetIdn(lan, idn);
                        lan.Ready = true;
                        lan.ReadyState = ELanReadyState.Ready;
                    }
                    else
                    {
                        lan.Ready = false;
                        lan.ReadyState = ELanReadyState.Disconnected;
                    }
                }
            }, completion);
        }

        /// <summary>
        /// Tells the listeners that the LAN entries changed (an entry was deleted by hand).
        /// </summary>
        public void NotifyLanRepositoryUpdated()
        {
            LanRepositoryUpdated?.Invoke(this, new LanRepositoryUpdatedEventArgs());
        }

        /// <summary>
        /// Entries whose check ended without an answer count as disconnected.
        /// </summary>
        public void UpdateLanRoutine()
        {
            foreach (var lan in mRepository.LanRepository.Where(l => l.ReadyState == ELanReadyState.Current))
            {
                lan.ReadyState = ELanReadyState.Disconnected;
            }
        }

        private void Scan()
        {
            var ports = Enum.GetValues(typeof(ELanInstrumentPort)).Cast<int>().Where(p => p > 0)
                .Concat(mRepository.LanInstrumentPortRepository.Select(p => int.TryParse(p.InstrumentPortValue, out int n) ? n : 0).Where(p => p > 0))
                .Distinct().ToList();
            foreach (var address in ScanAddresses)
            {
                foreach (var port in ports)
                {
                    var idn = QueryIdn(address, port);
                    if (idn == null)
                    {
                        continue;
                    }
                    lock (mRepository.LanRepository)
                    {
                        var lan = mRepository.LanRepository.FirstOrDefault(l => l.Ip == address && l.Port == port.ToString())
                                  ?? mRepository.LanRepository.FirstOrDefault(l => !string.IsNullOrEmpty(l.Instrument) && l.Instrument == idn[1] && l.Serial == idn[2]);
                        if (lan != null && !string.IsNullOrEmpty(lan.Serial) && (lan.Instrument != idn[1] || lan.Serial != idn[2]))
                        {
                            // Another instrument answers at a listed instrument's address: it takes the
                            // row as a new entry, and the listed one (which a replacement compares
                            // with) is left as it was.
                            mRepository.LanRepository[mRepository.LanRepository.IndexOf(lan)] = lan = new LanInterface { Uuid = Guid.NewGuid().ToString(), IsManualTcp = lan.IsManualTcp, Ip = address };
                        }
                        if (lan == null)
                        {
                            lan = new LanInterface { Uuid = Guid.NewGuid().ToString(), IsManualTcp = false, Ip = address };
                            int empty = mRepository.LanRepository.FindIndex(l => l.IsEmpty && string.IsNullOrEmpty(l.Instrument));
                            if (empty >= 0)
                            {
                                mRepository.LanRepository.Insert(empty, lan);
                            }
                            else
                            {
                                mRepository.LanRepository.Add(lan);
                            }
                        }
                        lan.Ip = address;
                        // The port's name when the model has one (LR8450 for 8802), else its number.
                        string named = Enum.GetNames(typeof(ELanInstrumentPort)).Select(n => n.Replace("_", string.Empty))
                            .FirstOrDefault(n => n.Length > 0 && idn[1].StartsWith(n) && (int)Enum.Parse(typeof(ELanInstrumentPort), "_" + n) == port);
                        lan.InstrumentPort = named ?? port.ToString();
                        SetIdn(lan, idn);
                        lan.Ready = true;
                        lan.ReadyState = ELanReadyState.Discovered;
                    }
                }
            }
        }

        private static void SetIdn(LanInterface lan, string[] idn)
        {
            lan.Vendor = idn[0];
            lan.Instrument = idn[1];
            lan.Serial = idn[2];
            lan.Version = idn.Length > 3 ? idn[3] : lan.Version;
        }

        /// <summary>
        /// The "*IDN?" reply (maker, model, serial, version) of the instrument at address:port, or
        /// null when none answers.
        /// </summary>
        public static string[] QueryIdn(string address, int port)
        {
            try
            {
                using (var client = new TcpClient())
                {
                    var connect = client.BeginConnect(address, port, null, null);
                    if (!connect.AsyncWaitHandle.WaitOne(ConnectTimeoutMs) || !client.Connected)
                    {
                        return null;
                    }
                    client.EndConnect(connect);
                    client.ReceiveTimeout = ReceiveTimeoutMs;
                    var stream = client.GetStream();
                    var query = Encoding.ASCII.GetBytes("*IDN?\r\n");
                    stream.Write(query, 0, query.Length);
                    var reader = new StreamReader(stream, Encoding.ASCII);
                    var reply = reader.ReadLine();
                    var parts = (reply ?? string.Empty).Trim().Split(',');
                    return parts.Length >= 3 ? parts.Select(p => p.Trim()).ToArray() : null;
                }
            }
            catch (Exception ex) when (ex is SocketException || ex is IOException || ex is ObjectDisposedException)
            {
                return null;
            }
        }

        private void Run(Action work, Action<object> completion)
        {
            var thread = new Thread(() =>
            {
                try
                {
                    work();
                }
                finally
                {
                    var handler = LanRepositoryUpdated;
                    var args = new LanRepositoryUpdatedEventArgs { LanScanCompletedEventArg = new LanScanCompletedEventArgs { Completion = completion } };
                    if (handler != null)
                    {
                        handler(this, args);
                    }
                    else
                    {
                        completion?.Invoke(null);
                    }
                }
            });
            thread.IsBackground = true;
            thread.Start();
        }
    }
}
