/*
 * Keeps channel lists keyed by instrument string. Add builds these lists, and the other methods
 * read, count, check or filter them. Get and GetAllChecked return lists of new ChannelInfo objects
 * built from the stored ones. SetCheckState, SetAllCheckState and both Filter methods change the
 * stored entries or lists in place. After a Filter, the dropped channels are gone from this
 * instance until Add puts them back.
 */
using System.Collections.Generic;
using System.Linq;
using BRILAVEL.GENNECT.One.Common.Model;

namespace MonitoringLibrary.XAccess
{
    /// <summary>
    /// Channels per instrument ("MODEL#SERIAL" to its channels) with their check state, as the
    /// channel selection lists them. The model keeps every channel; a view copy is filtered.
    /// </summary>
    public abstract class ChannelRepositoryBase
    {
        /// <summary>
        /// Each key is the instrument string passed to Add, and each value is its channels in the
        /// order they were added.
        /// </summary>
        public Dictionary<string, List<ChannelInfo>> Repository { get; set; } = new Dictionary<string, List<ChannelInfo>>();

        public void Clear()
        {
            Repository.Clear();
        }

        public void Add(string instrument, string id, string name, bool isChecked)
        {
            // The key is split at its last "#". "LR8450#123" gives model "LR8450" and serial
            // "123", "A#B#C" gives "A#B" and "C", and a key with no "#" becomes the model with an
            // empty serial.
            int sep = instrument.LastIndexOf('#');
            string model = sep < 0 ? instrument : instrument.Substring(0, sep);
            string serial = sep < 0 ? string.Empty : instrument.Substring(sep + 1);
            // The first Add for a key creates its list. Ids are not checked for duplicates, so
            // adding the same id twice stores two channels.
            if (!Repository.TryGetValue(instrument, out var channels))
            {
                channels = new List<ChannelInfo>();
                Repository[instrument] = channels;
            }
            channels.Add(new ChannelInfo(model, serial, id, name, isChecked));
        }

        /// <summary>
        /// Copies of an instrument's channels of the given type.
        /// </summary>
        public List<ChannelInfo> Get(string instrument, ChannelInfo.ChannelType type)
        {
            // An unknown instrument yields an empty list rather than null.
            if (!Repository.TryGetValue(instrument, out var channels))
            {
                return new List<ChannelInfo>();
            }
            return channels.Select(c => new ChannelInfo(c)).ToList();
        }

        public Dictionary<string, List<ChannelInfo>> Get(Dictionary<string, ChannelInfo.ChannelType> mapInstrumentType)
        {
            return mapInstrumentType.ToDictionary(kv => kv.Key, kv => Get(kv.Key, kv.Value));
        }

        public void SetCheckState(string instrument, string id, bool isChecked)
        {
            // An unknown instrument is ignored, and every channel of that instrument with a
            // matching id changes.
            if (Repository.TryGetValue(instrument, out var channels))
            {
                foreach (var c in channels.Where(c => c.Id == id))
                {
                    c.IsChecked = isChecked;
                }
            }
        }

        public void SetCheckState(Dictionary<string, List<ChannelInfo>> mapInstrumentChannels, bool isChecked)
        {
            foreach (var kv in mapInstrumentChannels)
            {
                foreach (var c in kv.Value)
                {
                    // Matching uses the outer key and the channel id only; the other fields of the
                    // passed channels are not compared.
                    SetCheckState(kv.Key, c.Id, isChecked);
                }
            }
        }

        public void SetAllCheckState(bool isChecked)
        {
            foreach (var c in Repository.Values.SelectMany(v => v))
            {
                c.IsChecked = isChecked;
            }
        }

        public void SetAllCheckState(Dictionary<string, ChannelInfo.ChannelType> mapInstrumentType, bool isChecked)
        {
            foreach (var key in mapInstrumentType.Keys)
            {
                // Keys missing from Repository are skipped.
                if (Repository.TryGetValue(key, out var channels))
                {
                    channels.ForEach(c => c.IsChecked = isChecked);
                }
            }
        }

        public Dictionary<string, List<ChannelInfo>> GetAllChecked()
        {
            // Instruments with no checked channel are left out. If A has 2 of 3 channels checked
            // and B has none, the result is {A: its 2 checked channels}.
            return Repository
                .Select(kv => new KeyValuePair<string, List<ChannelInfo>>(kv.Key, kv.Value.Where(c => c.IsChecked).Select(c => new ChannelInfo(c)).ToList()))
                .Where(kv => kv.Value.Count > 0)
                .ToDictionary(kv => kv.Key, kv => kv.Value);
        }

        public int GetAllCheckedCount()
        {
            // This counts checked channels across all instruments.
            return Repository.Values.Sum(v => v.Count(c => c.IsChecked));
        }

        public Dictionary<ChannelInfo.ChannelType, int> GetChannelTypeCount(string instrument)
        {
            int count = Repository.TryGetValue(instrument, out var channels) ? channels.Count : 0;
            // This returns a single All entry holding the instrument's channel count, or 0 for an
            // unknown instrument.
            return new Dictionary<ChannelInfo.ChannelType, int> { { ChannelInfo.ChannelType.All, count } };
        }

        /// <summary>
        /// With isCheckedOnly, keeps only the checked channels.
        /// </summary>
        public void Filter(bool isCheckedOnly)
        {
            if (!isCheckedOnly)
            {
                return;
            }
            // Keys are copied first because assigning Repository[key] while enumerating Keys would
            // throw InvalidOperationException.
            foreach (var key in Repository.Keys.ToList())
            {
                Repository[key] = Repository[key].Where(c => c.IsChecked).ToList();
            }
        }

        /// <summary>
        /// Keeps the channels whose id or name holds the text (all of them for an empty text).
        /// </summary>
        public void Filter(string filterText)
        {
            if (string.IsNullOrEmpty(filterText))
            {
                return;
            }
            foreach (var key in Repository.Keys.ToList())
            {
                // The match is ordinal and case-sensitive, and a null id or name counts as empty.
                // With "ch1", id "Ch1" is dropped unless the name contains "ch1".
                Repository[key] = Repository[key].Where(c => (c.Id ?? string.Empty).Contains(filterText) || (c.Name ?? string.Empty).Contains(filterText)).ToList();
            }
        }
    }
}
