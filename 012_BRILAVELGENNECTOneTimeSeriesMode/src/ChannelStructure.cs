/*
 * Loads the layout of a recorded channel set from a root folder. It checks the required folders,
 * reads the channel metadata JSON and an optional all-channels metadata file, then orders the
 * channels according to the command mode. It resolves each channel's data file and, outside
 * logging, drops empty trailing aggregation levels and re-chains level positions. The metadata is
 * written back only when something changed. ResetLoggingFolderPath points an already loaded
 * structure at a new logging folder, and ChannelMetaDataSorter keeps inter-channel calculation
 * channels after all others.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using BRILAVEL.GENNECT.One.Common.Setting;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model;

using BRILAVEL.GENNECT.One.Common.Utilities;
using Properties;
using Directory = System.IO.Directory;
using File = System.IO.File;

/// <summary>
/// The path properties are set only by LoadChannelStructure and ResetLoggingFolderPath.
/// </summary>
public class ChannelStructure
{
    public string RootDir { get; private set; } = string.Empty;

    public string ChannelFileName { get; private set; } = string.Empty;

    public List<ChannelMetaData> ChannelMetaData { get; set; }

    public string ChannelDataDir { get; private set; } = string.Empty;

    public string ArbEventsDir { get; private set; } = string.Empty;

    public string ChannelFileNameDirectAllCh { get; private set; } = string.Empty;

    /// <summary>
    /// Stays null when the all-channels metadata file does not exist.
    /// </summary>
    public List<ChannelMetaData> ChannelMetaDataDirectAllCh { get; set; }

    /// <summary>
    /// Each failed check throws an Exception built from a resource message; the surrounding catch
    /// rethrows it unchanged.
    /// </summary>
    public static ChannelStructure LoadChannelStructure(string root_dir, CommandMode commandMode = CommandMode.None)
    {
        ChannelStructure channelStructure = null;
        try
        {
            channelStructure = new ChannelStructure();

            channelStructure.RootDir = root_dir;
            if (!Directory.Exists(root_dir))
            {
                throw new Exception(string.Format(Resources.TSM_MSG_ERR_ROOT_NOTHING, root_dir));
            }

            // This folder path is only stored; unlike the channel data folder, its existence is
            // never checked.
            channelStructure.ArbEventsDir =
                Path.Combine(root_dir, Common.Constant.ArbEventsFolderName);

            channelStructure.ChannelDataDir =
                Path.Combine(root_dir, Common.Constant.ChannelDataRootFolderName);

            if (!Directory.Exists(channelStructure.ChannelDataDir))
            {
                throw new Exception(string.Format(Resources.TSM_MSG_ERR_CHANNEL_DATA_DIR_NOTHING,
                    channelStructure.ChannelDataDir));
            }

            channelStructure.ChannelFileName =
                Path.Combine(root_dir, Common.Constant.ChannelMetaFileName);

            channelStructure.ChannelMetaData =
                CommonUtility.LoadJsonFromFile<List<ChannelMetaData>>(channelStructure.ChannelFileName);

            if (channelStructure.ChannelMetaData == null)
            {
                throw new Exception(string.Format(Resources.TSM_MSG_ERR_CHANNELS_CMF_LOAD_ERROR,
                    Path.Combine(root_dir, Common.Constant.ChannelMetaFileName)));
            }

            channelStructure.ChannelFileNameDirectAllCh =
                Path.Combine(root_dir, Common.Constant.ChannelMetaFileNameDirectAllCh);

            if (File.Exists(channelStructure.ChannelFileNameDirectAllCh))
            {
                // Opening and closing the file tests whether it can be read now. On an IOException
                // the code waits three seconds once and then loads the file anyway, without
                // retrying.
                try
                {
                    using var fs = File.OpenRead(channelStructure.ChannelFileNameDirectAllCh);
                    fs.Close();
                }
                catch (IOException)
                {
                    Thread.Sleep(3000);
                }

                channelStructure.ChannelMetaDataDirectAllCh =
                    CommonUtility.LoadJsonFromFile<List<ChannelMetaData>>(channelStructure
                        .ChannelFileNameDirectAllCh);
            }

            // Logging follows the user's instrument-order setting, Import always sorts by
            // instrument, and every other mode keeps file order. Calculation channels move last in
            // every mode.
            if (commandMode == CommandMode.Logging)
            {
                if (GennectOneCommonUserSetting.LoadSetting().Logging.InstrumentOrder == GennectOneCommonUserSetting
                        .InstrumentOrderType
                        .DefaultOrder)
                {
                    channelStructure.ChannelMetaData =
                        ChannelMetaDataSorter.GetSorted(channelStructure.ChannelMetaData,
                            ChannelMetaDataSorter.SortMode.Default);
                }
                else
                {
                    channelStructure.ChannelMetaData =
                        ChannelMetaDataSorter.GetSorted(channelStructure.ChannelMetaData,
                            ChannelMetaDataSorter.SortMode.InstrumentName);
                }
            }
            else if (commandMode == CommandMode.Import)
            {
                channelStructure.ChannelMetaData =
                    ChannelMetaDataSorter.GetSorted(channelStructure.ChannelMetaData,
                        ChannelMetaDataSorter.SortMode.InstrumentName);
            }
            else
            {
                channelStructure.ChannelMetaData =
                    ChannelMetaDataSorter.GetSorted(channelStructure.ChannelMetaData,
                        ChannelMetaDataSorter.SortMode.Default);
            }

            // Becomes true when aggregation levels are removed or repositioned, which is what
            // triggers the save at the end.
            bool updateRequired = false;
            for (var i = 0; i < channelStructure.ChannelMetaData.Count; i++)
            {
                var chData = channelStructure.ChannelMetaData[i];

                var channelFolder = Path.Combine(channelStructure.ChannelDataDir, chData._Id);
                if (!Directory.Exists(channelFolder))
                {
                    Directory.CreateDirectory(channelFolder);
                }

                // The first channel's type decides the data file layout for every channel. If the
                // list is empty, the loop does nothing, but the [0] index after the loop throws
                // ArgumentOutOfRangeException outside Logging mode.
                if (channelStructure.ChannelMetaData[0]._Data._Direct
                        ._DataChannelType == Common.Constant.ChannelTypeEachFile)
                {
                    // In the each-file layout, every channel has a fixed-name file inside its own
                    // folder. Otherwise the file name comes from the metadata and is taken
                    // relative to the root. A missing file throws in both cases.
                    chData.ChannelDataFile =
                        Path.Combine(channelFolder, Common.Constant.ChannelDataFileName);

                    if (!File.Exists(chData.ChannelDataFile))
                    {
                        throw new Exception(string.Format(Resources.TSM_MSG_ERR_CHANNEL_DATA_NOTHING,
                            chData.ChannelDataFile));
                    }
                }
                else
                {
                    chData.ChannelDataFile =
                        Path.Combine(channelStructure.RootDir, chData._Data._Direct._DataFileName);

                    if (!File.Exists(chData.ChannelDataFile))
                    {
                        throw new Exception(string.Format(Resources.TSM_MSG_ERR_CHANNEL_DATA_NOTHING,
                            chData.ChannelDataFile));
                    }
                }

                chData.ChannelDataRoot = channelStructure.RootDir;
				if (commandMode != CommandMode.Logging)
				{
                    var removeIndexes = new List<int>();
                    // Walks back from the last level and stops at the first one that still has
                    // elements. Level 0 is never removed. For example, element counts [10,4,0,0]
                    // collect indexes 3 and then 2.
                    for (var j = chData._Data._Aggr._List.Count - 1; j >= 1; j--)
                    {
                        if (chData._Data._Aggr._List[j]._ElementCount != 0)
                        {
                            break;
                        }

                        updateRequired = true;
                        removeIndexes.Add(j);
                    }

                    if (removeIndexes.Count != 0)
                    {
                        // The indexes were collected from the end, so each RemoveAt leaves the
                        // indexes still waiting unshifted.
                        for (var j = 0; j < removeIndexes.Count; j++)
                        {
                            chData._Data._Aggr._List.RemoveAt(removeIndexes[j]);
                        }

                        // _MaxLevel is reset to the number of levels left; in the example above it
                        // becomes 2.
                        chData._Data._Aggr._MaxLevel = chData._Data._Aggr._List.Count;
                    }

                    if (chData._Data._Direct
                            ._DataChannelType == Common.Constant.ChannelTypeEachFile)
                    {
                        // Levels sit back to back in the file. For example, level 0 at position 0
                        // with element length 8 and count 100 puts level 1 at 800. Unlike the path
                        // choice above, this test uses the channel's own type.
                        for (var j = 1; j < chData._Data._Aggr._List.Count; j++)
                        {
                            var pos = chData._Data._Aggr._List[j - 1]._Position +
                                      (chData._Data._Aggr._List[j - 1]._ElementLength *
                                       chData._Data._Aggr._List[j - 1]._ElementCount);

                            if (chData._Data._Aggr._List[j]._Position != pos)
                            {
                                updateRequired = true;
                                chData._Data._Aggr._List[j]._Position = pos;
                            }
                        }
                    }
				}
            }

            if (commandMode != CommandMode.Logging &&
                channelStructure.ChannelMetaData[0]._Data._Direct._DataChannelType == Common.Constant.ChannelTypeSameFile)
            {
                // Runs only after every channel's data file path has been set by the loop.
                ChannelSameIO.ViewOpen(channelStructure);
            }
            
            if (updateRequired)
            {
                // Saves the list in its sorted order, so the file's channel order can change along
                // with the aggregation fixes.
                CommonUtility.SaveJsonToFile(channelStructure.ChannelMetaData, channelStructure.ChannelFileName);
            }
        }
        catch
        {
            throw;
        }

        return channelStructure;
    }

    /// <summary>
    /// Delete(true) fails on read-only entries, so attributes are cleared through the whole tree
    /// first.
    /// </summary>
    public static void DeleteChannelStructure(string dir)
    {
        var dirInfo = new DirectoryInfo(dir);
        RemoveReadonlyAttribute(dirInfo);
        dirInfo.Delete(true);
    }

    /// <summary>
    /// Points the structure at rootFolder/uidFolder and creates the root, channel-data and
    /// per-channel folders as needed. Every channel gets the fixed per-folder file name, whatever
    /// its layout, and then switches to logging mode. ArbEventsDir and the all-channels file name
    /// keep their old values.
    /// </summary>
    public void ResetLoggingFolderPath(string rootFolder, string uidFolder)
    {
        RootDir = Path.Combine(rootFolder, uidFolder);
        if (!Directory.Exists(RootDir))
        {
            Directory.CreateDirectory(RootDir);
        }

        ChannelFileName = Path.Combine(RootDir, Common.Constant.ChannelMetaFileName);

        ChannelDataDir = Path.Combine(RootDir, Common.Constant.ChannelDataRootFolderName);
        if (!Directory.Exists(ChannelDataDir))
        {
            Directory.CreateDirectory(ChannelDataDir);
        }

        for (var i = 0; i < this.ChannelMetaData.Count; i++)
        {
            var chData = this.ChannelMetaData[i];
            var channelFolder = Path.Combine(ChannelDataDir, chData._Id);
            if (!Directory.Exists(channelFolder))
            {
                Directory.CreateDirectory(channelFolder);
            }

            chData.ChannelDataFile = Path.Combine(channelFolder, Common.Constant.ChannelDataFileName);
            chData.ChannelDataRoot = RootDir;

            chData.SetLoggingMode();
        }
    }

    public string GetFolderUuid()
    {
        if (string.IsNullOrEmpty(this.RootDir))
        {
            return string.Empty;
        }

        // Returns the last path segment after trailing separators are trimmed, e.g. a root ending
        // in "\abc\" gives "abc".
        return Path.GetFileName(this.RootDir.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar));
    }

    /// <summary>
    /// ディレクトリから読み取り専用属性を削除する
    /// </summary>
    private static void RemoveReadonlyAttribute(DirectoryInfo dirInfo)
    {
        //ディレクトリの属性を削除（ここにいるのはディレクトリのはずだからチェックはしない）
        if ((dirInfo.Attributes & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
            dirInfo.Attributes = FileAttributes.Normal;

        //ディレクトリ内のすべてのファイルの属性を削除
        foreach (var fileInfo in dirInfo.GetFiles())
        {
            // Setting Normal replaces all of the file's attributes, not only the read-only flag.
            if ((fileInfo.Attributes & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
                fileInfo.Attributes = FileAttributes.Normal;
        }

        // 再帰的に呼び出し，配下のディレクトリでも同様に削除する
        foreach (var childDirInfo in dirInfo.GetDirectories())
        {
            // The recursion goes as deep as the directory tree.
            RemoveReadonlyAttribute(childDirInfo);
        }
    }

	public class ChannelMetaDataSorter
    {
        /// <summary>
        /// リスを並び替える（インスツルメントハンドラ毎）
        /// </summary>
        public enum SortMode
        {
            /// <summary>
            /// 何もしない
            /// </summary>
            Default,
            /// <summary>
            /// インスツルメント順
            /// </summary>
            InstrumentName,
            /// <summary>
            /// Wizard編集時のリスト順序に合わせる
            /// </summary>
            InstrumentCustom,
        }

        /// <summary>
        /// Splits the channels into normal and inter-channel calculation lists, keeping their order
        /// within each. Only the normal list is reordered, and the calculation list is appended
        /// after it unchanged. OrderBy is stable, so channels that share a model serial keep their
        /// relative order. InstrumentCustom with a null reference leaves the normal order as it is.
        /// </summary>
        public static List<ChannelMetaData> GetSorted(List<ChannelMetaData> channelMetaDatas, SortMode sortMode, List<string> instrumentsReference = null)
        {
            var sortedMetaDatas = new List<ChannelMetaData>();
			var normalChannnelMetaDatas = new List<ChannelMetaData>();
			var calcChannnelMetaDatas = new List<ChannelMetaData>();
			foreach (var it in channelMetaDatas)
            {
				if (CommonModelUtility.IsInstrumentInterChannelCalculation(it._Instrument))
                {
					calcChannnelMetaDatas.Add(it);
				}
				else
                {
					normalChannnelMetaDatas.Add(it);
				}
			}

			switch (sortMode)
            {
				case SortMode.InstrumentName:
					normalChannnelMetaDatas = normalChannnelMetaDatas
                        .OrderBy(it => CommonModelUtility.GetInstrumentModelSerial(it._Instrument))
                        .ToList();
					break;
				case SortMode.InstrumentCustom:
					normalChannnelMetaDatas = GetSortedNormalByReference(normalChannnelMetaDatas, instrumentsReference);
					break;
				case SortMode.Default:
					break;
			}
			sortedMetaDatas.AddRange(normalChannnelMetaDatas);
			sortedMetaDatas.AddRange(calcChannnelMetaDatas);

			return sortedMetaDatas;
		}

		/// <summary>
		/// Buckets the channels by model serial. Keys are seeded in reference order, with
		/// duplicates ignored, and any serial not in the reference is added when first met. With
		/// keys enumerated in insertion order, a reference of ["B","A"] and channels A1, B1, C1, A2
		/// give B1, A1, A2, C1.
		/// </summary>
		public static List<ChannelMetaData> GetSortedNormalByReference(List<ChannelMetaData> normalChannnelMetaDatas, List<string> instrumentsReference)
        {
			var retList = new List<ChannelMetaData>();
			var orderDict = new Dictionary<string, List<ChannelMetaData>>();
            if (instrumentsReference == null)
            {
                return normalChannnelMetaDatas;
			}

			foreach (var s in instrumentsReference)
            {
				if (!orderDict.ContainsKey(s))
					orderDict[s] = new List<ChannelMetaData>();
			}

			foreach (var it in normalChannnelMetaDatas)
            {
				if (!orderDict.ContainsKey(CommonModelUtility.GetInstrumentModelSerial(it._Instrument)))
					orderDict[CommonModelUtility.GetInstrumentModelSerial(it._Instrument)] = new List<ChannelMetaData>();
                
				orderDict[CommonModelUtility.GetInstrumentModelSerial(it._Instrument)].Add(it);
			}

			foreach (var key in orderDict.Keys.ToList())
            {
                if (orderDict[key].Count == 0)
                {
	                continue;
                }
                
				retList.AddRange(orderDict[key]);
			}
			return retList;
		}
	}
}
