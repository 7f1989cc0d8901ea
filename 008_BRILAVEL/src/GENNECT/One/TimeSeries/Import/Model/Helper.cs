/*
 * Static helpers for file groups. One builds a short label from the group's file names and is used
 * by the property-grid converter. The other picks out the channels that belong to one instrument
 * and reports whether the first matching channel is harmonic data.
 */
using System.IO;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model {
    internal static class Helper {
        public static string MakeFileGroupDisplayName(FileGroupData fg) {
            int fileCount = fg.FileDataList.Count;
            List<FileGroupData.FileData> fileList = fg.FileDataList;
            if (fileCount == 0) {
                return string.Empty;
            } else if (fileCount == 1) {
                // Only the file name is kept; the directory part is dropped.
                return Path.GetFileName(fileList[0].FilePath);
            }

            string first = string.Empty;
            string last = string.Empty;
            // The first non-empty name is kept while the last is overwritten on each pass. For
            // files a.csv, b.csv and c.csv the label is "a.csv - c.csv".
            foreach (FileGroupData.FileData file in fileList) {
                if (string.IsNullOrEmpty(first)) {
                    first = Path.GetFileName(file.FilePath);
                }

                last = Path.GetFileName(file.FilePath);
            }

            return string.Format("{0} - {1}", first, last);
        }

        public static List<FileGroupData.ChannelData> GetChannels(FileGroupData fg, FileGroupData.FileDataInstrument instrument, out bool isHarmonic) {
            isHarmonic = false;
            List<FileGroupData.ChannelData> channelList = new List<FileGroupData.ChannelData>();
            bool shouldCheck = true;

            foreach (FileGroupData.ChannelData channel in fg.FileGroupChannelList) {
                // A channel matches only when both model and serial equal the instrument's.
                if (channel.Model == instrument.Model && channel.Serial == instrument.Serial) {
                    channelList.Add(channel);

                    // Only the first matching channel decides isHarmonic; the types of later
                    // matches are ignored.
                    if (shouldCheck) {
                        if (channel is HarmChannelData) {
                            isHarmonic = true;
                        }

                        shouldCheck = false;
                    }
                }
            }

            return channelList;
        }
    }
}
