using System;
using System.Collections.Generic;
using System.Linq;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Model;
using CompatibleVersion = BRILAVEL.GENNECT.One.Common.Model.FunctionCompatibleVersionDefine.InstrumentCompatibleVersionVersionMap.CompatibleVersion;

namespace MonitoringLibrary.XAccess
{
    /// <summary>
    /// One choice of the LAN entries' port drop-down.
    /// </summary>
    public class LanInstrumentPortItem
    {
        public string InstrumentPortDisplay { get; set; }
        public string InstrumentPortValue { get; set; }
    }

    /// <summary>
    /// The instruments the dashboard knows, per interface, and the LAN instrument ports that can be
    /// chosen for a hand-made LAN entry. The model keeps one of these; each map editor keeps a view
    /// copy that Synchronize writes back.
    /// </summary>
    public class RepositoryInterface
    {
        public List<UsbInterface> UsbRepository { get; } = new List<UsbInterface>();
        public List<RsInterface> RsRepository { get; } = new List<RsInterface>();
        public List<LanInterface> LanRepository { get; } = new List<LanInterface>();
        public List<BtInterface> BtRepository { get; } = new List<BtInterface>();
        public List<GpibInterface> GpibRepository { get; } = new List<GpibInterface>();

        /// <summary>
        /// The port names a LAN entry can take (the names of ELanInstrumentPort, "Manual" among
        /// them, and the ports added by hand).
        /// </summary>
        public List<LanInstrumentPortItem> LanInstrumentPortRepository { get; } = new List<LanInstrumentPortItem>();

        /// <summary>
        /// Ports added by hand (ManualPortFrm), kept while the program runs.
        /// </summary>
        private readonly List<string> mManualPorts = new List<string>();

        public LanUpdator LanUpdator { get; }

        public RepositoryInterface()
        {
            LanUpdator = new LanUpdator(this);
            ResetInstrumentPorts();
        }

        private void ResetInstrumentPorts()
        {
            LanInstrumentPortRepository.Clear();
            LanInstrumentPortRepository.AddRange(Enum.GetNames(typeof(ELanInstrumentPort))
                .Select(n => n.Replace("_", string.Empty))
                .Concat(mManualPorts)
                .Distinct()
                .Select(n => new LanInstrumentPortItem { InstrumentPortDisplay = n, InstrumentPortValue = n }));
        }

        public void Clear()
        {
            UsbRepository.Clear();
            RsRepository.Clear();
            LanRepository.Clear();
            BtRepository.Clear();
            GpibRepository.Clear();
        }

        /// <summary>
        /// Writes the LAN entries of a view copy back into this repository: each entry of the view
        /// replaces the entry of the same Uuid (or is added); entries the view lacks stay.
        /// </summary>
        public void Synchronize(EInstInterface type, RepositoryInterface view)
        {
            if (view == null || ReferenceEquals(view, this))
            {
                return;
            }
            if (type == EInstInterface.LAN || type == EInstInterface.LanOption || type == EInstInterface.All)
            {
                lock (LanRepository)
                {
                    foreach (var lan in view.LanRepository)
                    {
                        int index = LanRepository.FindIndex(l => l.Uuid == lan.Uuid);
                        if (index >= 0)
                        {
                            LanRepository[index] = lan;
                        }
                        else
                        {
                            LanRepository.Add(lan);
                        }
                    }
                }
            }
        }

        public bool GetLan(string uuid, out LanInterface lan)
        {
            lan = LanRepository.FirstOrDefault(l => l.Uuid == uuid);
            return lan != null;
        }

        public int CountListLanEmpty()
        {
            return LanRepository.Count(l => l.IsEmpty);
        }

        public void AddToBottom(LanInterface lan)
        {
            lock (LanRepository)
            {
                LanRepository.Add(lan);
            }
        }

        /// <summary>
        /// The LAN entries a map editor of the given kind lists: all of them, except that an
        /// instrument replacement lists only identified instruments.
        /// </summary>
        public List<LanInterface> FilterLanRepository(FunctionalityType type)
        {
            if (type == FunctionalityType.Replace)
            {
                return LanRepository.Where(l => !string.IsNullOrEmpty(l.Instrument) && !string.IsNullOrEmpty(l.Serial)).ToList();
            }
            return LanRepository.ToList();
        }

        /// <summary>
        /// The identified LAN instruments (checked ones only unless all is set) in the form the
        /// logging code takes them (company, model, serial, version, connection,
        /// commonConfiguration).
        /// </summary>
        public List<Dictionary<string, object>> GetLanProductInfo(bool all)
        {
            return LanRepository
                .Where(l => !string.IsNullOrWhiteSpace(l.Instrument) && !string.IsNullOrWhiteSpace(l.Serial) && (all || l.IsChecked))
                .Select(l => new Dictionary<string, object>
                {
                    { "company", l.Vendor },
                    { "model", l.Instrument },
                    { "serial", l.Serial },
                    { "version", l.Version },
                    { "connection", new ConnectionLan(l.Ip, l.Port, l.Uuid, l.Mac, l.Instrument, l.IsManualTcp) },
                    { "commonConfiguration", new Dictionary<string, object>() },
                }).ToList();
        }

        /// <summary>
        /// Hand-made entries are loaded with the module list's instruments
        /// (RealTimeLoggingMainController.LoadInstrumentsChannels); here one empty row is kept at
        /// the bottom for the next one.
        /// </summary>
        public void LoadManualLanInstruments()
        {
            if (CountListLanEmpty() == 0)
            {
                AddToBottom(new LanInterface { Uuid = Guid.NewGuid().ToString() });
            }
        }

        /// <summary>
        /// Instruments found on the network are listed checked, like the ones kept in the list.
        /// </summary>
        public void LoadCheckedInstruments()
        {
            foreach (var lan in LanRepository.Where(l => !string.IsNullOrWhiteSpace(l.Instrument)))
            {
                lan.IsChecked = true;
            }
        }

        /// <summary>
        /// Identified instruments stay checked; empty rows are never checked.
        /// </summary>
        public void SaveCheckedInstruments()
        {
            foreach (var lan in LanRepository.Where(l => l.IsEmpty))
            {
                lan.IsChecked = false;
            }
        }

        public bool AddLanManualPort(string port)
        {
            if (!int.TryParse(port, out int number) || number <= 0 || number > 65535 || LanInstrumentPortRepository.Any(p => p.InstrumentPortValue == port))
            {
                return false;
            }
            mManualPorts.Add(port);
            ResetInstrumentPorts();
            return true;
        }

        public void SaveLanManualInstrumentPortItemRepository()
        {
            ResetInstrumentPorts();
        }

        /// <summary>
        /// Drops the hand-added ports that no LAN entry uses.
        /// </summary>
        public void ClearAllUnusedLanManualPort()
        {
            mManualPorts.RemoveAll(p => !LanRepository.Any(l => l.InstrumentPort == p || l.Port == p));
            ResetInstrumentPorts();
        }

        /// <summary>
        /// The lowest instrument version the function needs for a model (the longest model prefix
        /// of the compatible-version table); empty when the table names none.
        /// </summary>
        public string GetCompatibleVersion(FunctionalityType type, string model)
        {
            var version = FindCompatibleVersion(type, model);
            return version == null ? string.Empty : version.GetBrilavelVersionStr();
        }

        /// <summary>
        /// False when the table names a lowest version for the instrument's model and the
        /// instrument's version is below it.
        /// </summary>
        public bool IsLanDashboardAvailable(LanInterface lan, out CompatibleVersion minCompatibleVersion)
        {
            minCompatibleVersion = FindCompatibleVersion(FunctionalityType.Monitoring, lan.Instrument);
            if (minCompatibleVersion == null)
            {
                return true;
            }
            var version = new CompatibleVersion(lan.Version);
            int[] have = { version.Major, version.Minor1, version.Minor2, version.Minor3 };
            int[] need = { minCompatibleVersion.Major, minCompatibleVersion.Minor1, minCompatibleVersion.Minor2, minCompatibleVersion.Minor3 };
            for (int i = 0; i < have.Length; i++)
            {
                if (have[i] != need[i])
                {
                    return have[i] > need[i];
                }
            }
            return true;
        }

        private static CompatibleVersion FindCompatibleVersion(FunctionalityType type, string model)
        {
            var define = FunctionCompatibleVersionDefine.GetDefine(false);
            if (string.IsNullOrEmpty(model) || !define.FunctionMap.TryGetValue(type, out var map) || map?.InstrumentCompatibleVersionMap == null)
            {
                return null;
            }
            return map.InstrumentCompatibleVersionMap
                .Where(kv => model.StartsWith(kv.Key))
                .OrderByDescending(kv => kv.Key.Length)
                .Select(kv => kv.Value)
                .FirstOrDefault();
        }
    }
}
