/*
 * Writes a channel's values into a recorded folder, one GUID-named data folder per channel under
 * the channel data root. NewRoot creates the empty tree, and Write is called once per channel,
 * returning that channel's filled meta data. SaveMeta is called last, with the collected list.
 */
using System;
using System.Collections.Generic;
using System.IO;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using Constant = BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;

namespace CSharpTests.P012
{
    /// <summary>
    /// Writes a recorded folder the way logging does: channel data through ChannelMetaData's
    /// writer (values and summary levels), the meta list to channels.cmf.
    /// </summary>
    internal static class RecordedFolder
    {
        /// <summary>
        /// Every channel written here starts at this time, so the channels written for one test
        /// share their start.
        /// </summary>
        public static readonly DateTime Start = new DateTime(2026, 1, 5, 10, 0, 0);

        public static string NewRoot()
        {
            // A fresh GUID keeps repeated or parallel test runs from sharing a folder.
            string root = Path.Combine(Path.GetTempPath(), "p012-" + Guid.NewGuid());
            Directory.CreateDirectory(Path.Combine(root, Constant.ChannelDataRootFolderName));
            return root;
        }

        public static ChannelMetaData Write(string root, string name, string unit, IList<double> values, double interval = 1.0)
        {
            // The same GUID serves as the channel id, the data id and the name of the channel's
            // data folder, which ties the meta data to its file.
            string id = Guid.NewGuid().ToString();
            var ch = new ChannelMetaData { _Id = id, _Name = name, _DefaultName = name, _IdName = name };
            ch._Instrument._Model = "LR8450";
            ch._Instrument._Serial = "123456789";
            ch._Value._Unit = unit;
            ch._Data._Id = id;
            ch._Data._ValueType = "DOUBLE";
            ch._Data._ValueLength = 8;
            ch._Data._Dir = Constant.ChannelDataRootFolderName;
            ch._Data._Aggr._Factor = 8;
            // A single summary entry at level 0 with unit 1 and 8-byte elements, matching the
            // 8-byte DOUBLE values.
            ch._Data._Aggr._List.Add(new ChannelMeta.Data.Aggr.AggrData { _Level = 0, _Unit = 1, _ElementLength = 8 });
            ch._Data._Direct._DataChannelType = Constant.ChannelTypeEachFile;
            ch._Time._Interval._Interval = interval;
            ch._Time._Interval._IsFixed = true;

            string dir = Path.Combine(root, Constant.ChannelDataRootFolderName, id);
            Directory.CreateDirectory(dir);
            ch.ChannelDataFile = Path.Combine(dir, Constant.ChannelDataFileName);
            ch.ChannelDataRoot = root;

            // Values are written between WriteOpen and WriteClose, and SetAggrSummary is called
            // only once the file is closed.
            ch.SetLoggingMode();
            ch.WriteOpen();
            foreach (var v in values)
            {
                ch.WriteValue(v);
            }
            ch.WriteClose();
            ch.SetAggrSummary();
            // Start and stop are set after writing, in ticks; with an interval of 1.0 and five
            // values, the stop is Start plus 4 s.
            ch._Time._Start = Start.Ticks;
            ch._Time._Stop = Start.AddSeconds(interval * (values.Count - 1)).Ticks;
            return ch;
        }

        public static void SaveMeta(string root, List<ChannelMetaData> channels)
        {
            // Called once with all the channels, since the meta file holds the whole list.
            CommonUtility.SaveJsonToFile(channels, Path.Combine(root, Constant.ChannelMetaFileName));
        }
    }
}
