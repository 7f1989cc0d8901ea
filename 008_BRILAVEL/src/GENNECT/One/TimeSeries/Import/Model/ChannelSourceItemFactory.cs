/*
 * Builds tree-view node hierarchies for channel selection from loaded file groups. Create maps a
 * FactoryName to a concrete factory. The Loaded factory returns one root holding file group,
 * instrument and channel nodes, and it gathers order-numbered harmonic channels under a group per
 * base name. The Loaded2 factory returns four roots: it splits each instrument's channels by an
 * "SC" suffix on IdName, then sorts each part by name family into a numeric tree and a second tree
 * for harmonic and HF channels. Both shown factories throw from the ChannelMeta overload.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using BRILAVEL.GENNECT.One.Gui.Winforms.TreeView;
using BRILAVEL.GENNECT.One.TimeSeries.Model;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model
{
	public abstract class ChannelSourceItemFactory
	{
		public enum FactoryName
		{
			Loaded,
			Selected,
			Loaded2
		}

		/// <summary>
		/// Any FactoryName value outside the three cases throws ArgumentException.
		/// </summary>
		public static ChannelSourceItemFactory Create(FactoryName name)
		{
			switch (name)
			{
				case FactoryName.Loaded:
					return new ChannelSourceItemLoadedFactory();
				case FactoryName.Selected:
					return new ChannelSourceItemSelectedFactory();
				case FactoryName.Loaded2:
					return new SeparationChannelSourceItemLoadedFactory();
				default:
					throw new ArgumentException();
			}
		}

		public abstract List<SourceItemBase> GetChannelSourceItems(List<FileGroupData> fileGroups);

		/// <summary>
		/// Loaded, Selected においては未使用
		/// </summary>
		/// <param name="channelMetas"></param>
		/// <returns></returns>
		public abstract List<SourceItemBase> GetChannelSourceItems(List<ChannelMeta> channelMetas);
	}

	/// <summary>
	/// Loaded
	/// </summary>
	internal class ChannelSourceItemLoadedFactory : ChannelSourceItemFactory
	{
		/// <summary>
		/// Returns a one-element list whose root carries the whole fileGroups list as SourceObject;
		/// every file group becomes a child, and every instrument in it a grandchild with Id
		/// "Model#Serial".
		/// </summary>
		public override List<SourceItemBase> GetChannelSourceItems(List<FileGroupData> fileGroups)
		{
			List<SourceItemBase> list = new List<SourceItemBase>();
			//ルートIDはchannelにとって特別な役割を持っている。このままIDを変更してはならない。リーダーから読み込む分のチャネルのルートID
			ChannelSourceItem sourceItem = new ChannelSourceItem
			{
				Id = "Root",//通常はこう
				DisplayName = "GENNECT One",
				IconIndex = 0,//0は「赤色のアイコン」
				IsGroup = true,
				HasSubGroup = true,
				Visible = true,
				CheckState = CheckedState.Unchecked,
				SourceObject = fileGroups
			};
			foreach (var fileGroup in fileGroups)
			{
				var fileGroupNodes = new ChannelSourceItem
				{
					Id = fileGroup.FileGroupID,
					DisplayName = Helper.MakeFileGroupDisplayName(fileGroup),
					IconIndex = 2,//2は「フォルダー（カラー）アイコン
					IsGroup = true,
					HasSubGroup = true,
					Visible = true,
					CheckState = CheckedState.Unchecked,
					SourceObject = fileGroup //　ファイルグループ検索にFileGroup情報を使う
				};
				// Each instrument keeps its own isHarm, so every instrument is laid out by its own
				// channels.
				bool isHarm = false;
				// If Instruments yields an equal key twice, its channels accumulate in
				// instrumentsDictionary while the isHarm flag from the later GetChannels call
				// wins.
				Dictionary<FileGroupData.FileDataInstrument, bool> harmDictionary = new Dictionary<FileGroupData.FileDataInstrument, bool>();
				//GetInstruments
				Dictionary<FileGroupData.FileDataInstrument, List<FileGroupData.ChannelData>> instrumentsDictionary = new Dictionary<FileGroupData.FileDataInstrument, List<FileGroupData.ChannelData>>();
				foreach (var instrument in fileGroup.Instruments) 
				{
					if (!instrumentsDictionary.ContainsKey(instrument)) {
						instrumentsDictionary[instrument] = new List<FileGroupData.ChannelData>();
					}
					//Channels
					instrumentsDictionary[instrument].AddRange(Helper.GetChannels(fileGroup, instrument,out isHarm));
					harmDictionary[instrument] = isHarm;
				}
				foreach (KeyValuePair<FileGroupData.FileDataInstrument, List<FileGroupData.ChannelData>> kv in instrumentsDictionary)
				{
					var instrument = kv.Key;
					var channels = kv.Value;
					var instrumentGroupItem = new ChannelSourceItem
					{
						Id = $"{instrument.Model}#{instrument.Serial}",
						DisplayName = $"{instrument.Model}#{instrument.Serial}",
						IconIndex = 3,//3は「DeviceVirtual 」アイコン,
						IsGroup = true,
						HasSubGroup = true,
						Visible = true,
						CheckState = CheckedState.Unchecked,
						SourceObject = channels //　ファイルグループ検索にInstrument情報を使う(FileGroupに複数の型式混在チェック)
					};

					// Non-harmonic instruments get a flat list of leaf nodes whose Id is the
					// channel's IdName.
					if (!harmDictionary[instrument]) 
					{
						foreach (var channel in channels)
						{
							var instrumentChannelItem = new ChannelSourceItem
							{
								Id = channel.IdName,
								DisplayName = channel.DisplayName,
								IconIndex = 6,//6は「ワトメーターアイコン　（白色）」アイコン
								IsGroup = false,
								HasSubGroup = false,
								Visible = true,
								CheckState = CheckedState.Unchecked,
								SourceObject = channel //　ファイルグループ検索にInstrument情報を使う
							};
							instrumentGroupItem.SubItems.Add(instrumentChannelItem);
						}
					}
					else 
					{
						Dictionary<string, Dictionary<int, HarmChannelData>> harmItem = new Dictionary<string, Dictionary<int, HarmChannelData>>();
						// Each channel of an instrument flagged harmonic must be a
						// HarmChannelData, or the cast in this foreach throws
						// InvalidCastException.
						foreach (HarmChannelData channel in channels)
						{
							// These leaves use channel.Id as their node Id, not IdName as in the
							// non-harmonic branch.
							if (!channel.IsOrderRequired)
							{
								//SC高調波以外
								var instrumentChannelItem = new ChannelSourceItem
								{
									Id = channel.Id,
									DisplayName = channel.DisplayName,
									IconIndex = 6,//6は「ワトメーターアイコン　（白色）」アイコン
									IsGroup = false,
									HasSubGroup = false,
									Visible = true,
									CheckState = CheckedState.Unchecked,
									SourceObject = channel //　ファイルグループ検索にInstrument情報を使う
								};
								instrumentGroupItem.SubItems.Add(instrumentChannelItem);
							}
							else
							{ 
								//SC高調波
								var baseTitle = channel.IdName.TrimEnd('0', '1', '2', '3', '4', '5', '6', '7', '8', '9', '_');

								int intIndex = channel.Order;
								if (!harmItem.ContainsKey(baseTitle))
								{
									harmItem[baseTitle] = new Dictionary<int, HarmChannelData>();
								}
								// For a repeated order under the same base title, the first
								// channel is kept and later ones are dropped.
								if (!harmItem[baseTitle].ContainsKey(intIndex))
								{
									harmItem[baseTitle][intIndex] = channel;
								}
							}
						}
						//ハーモニクス
						if (harmItem.Count > 0) {
							foreach (var kvHarm in harmItem)
							{
								var baesHarmTitle = kvHarm.Key;
								var harmGroups = kvHarm.Value;

								var subHarmItem = new ChannelSourceItem
								{
									Id = baesHarmTitle,
									DisplayName = baesHarmTitle,
									IconIndex = 5,
									IsGroup = true,
									HasSubGroup = true,
									Visible = true,
									CheckState = CheckedState.Unchecked,
									SourceObject = harmGroups  //　ファイルグループ検索にInstrument情報を使う(FileGroupに複数の型式混在チェック)
								};
								foreach (var kv2 in harmGroups)
								{
									var index = kv2.Key;
									var channel = kv2.Value;
									var harmChannelItem = new ChannelSourceItem
									{
										Id = channel.Id,
										DisplayName = channel.DisplayName,
										IconIndex = 5,
										IsGroup = false,
										HasSubGroup = false,
										Visible = true,
										CheckState = CheckedState.Unchecked,
										SourceObject = channel //　ファイルグループ検索にInstrument情報を使う
									};
									subHarmItem.SubItems.Add(harmChannelItem);
								}

								instrumentGroupItem.SubItems.Add(subHarmItem);
							}
						}
					}

					fileGroupNodes.SubItems.Add(instrumentGroupItem);
				}
				sourceItem.SubItems.Add(fileGroupNodes);
			}
			list.Add(sourceItem);
			return list;
		}

		public override List<SourceItemBase> GetChannelSourceItems(List<ChannelMeta> channelMetas)
		{
			// Only the FileGroupData overload is implemented here, so callers must not use this
			// one.
			throw new InvalidOperationException("This factory does not support this method.");
		}
	}



	internal class SeparationChannelSourceItemLoadedFactory : ChannelSourceItemFactory
	{
		/// <summary>
		/// Carries a leaf count; it is stored in SourceObject of group nodes in place of the
		/// channel data.
		/// </summary>
		private class CountObject
		{
			public int Count { get; set; }
		}

		/// <summary>
		/// Counts the leaves beneath item, recursing into any child that has children; item itself
		/// is not counted. A node with two children, one holding three leaves and one a leaf, gives
		/// 4.
		/// </summary>
		int ChannelCounts(SourceItemBase item)
		{
			int cnt = 0;
			foreach (var subItem in item.SubItems)
			{
				if (subItem.SubItems.Count != 0)
				{
					cnt += ChannelCounts(subItem);
				}
				else
				{
					cnt++;
				}
			}
			return cnt;
		}

		/// <summary>
		/// Returns four roots in a fixed order: non-SC numeric, non-SC harmonic/HF, SC numeric, SC
		/// harmonic/HF. A file group appears under the first two only when it has non-SC channels
		/// and under the last two only when it has SC channels.
		/// </summary>
		public override List<SourceItemBase> GetChannelSourceItems(List<FileGroupData> fileGroups)
		{
			List<SourceItemBase> retValList = new List<SourceItemBase>();

			// Family keys for the numeric tree; a channel whose digit-free key is not listed here
			// or in hLvList, and does not start with "HF", lands in the "OTHER" bucket.
			List<string> urmsList = new List<string>() { "Urms", "Umn", "Uac", "Udc", "Ufnd", "Pupk", "Mupk", "Uthd", "Urf", "Uunb", "Irms", "Imn", "Iac", "Idc", "Ifnd", "Pipk", "Mipk", "Ithd", "Irf", "Iunb", "P", "Pfnd", "S", "Sfnd", "Q", "Qfnd", "PF", "PFfnd", "Udeg", "Ideg", "DEG", "FU", "FI", "PIH", "MIH", "IH", "PWP", "MWP", "WP", "Eff", "LOSS", "Tq", "Spd", "Pm", "Slip", "CH", "UDF", "Pst", "PstMax", "Plt", "PinstMax", "PinstMin", "DC", "DMax", "TMax", "OTHER" };
			List<string> hLvList = new List<string>() { "HUL", "HUD", "HUP", "HIL", "HID", "HIP", "HPL", "HPD", "HPP", "IHUL", "IHUD", "IHIL", "IHID", "OTHER" };

			// Both lookups ignore case, so the keys in the two lists match channel names
			// regardless of case.
			Dictionary<string, ChannelSourceItem> urms = new Dictionary<string, ChannelSourceItem>(StringComparer.OrdinalIgnoreCase);
			Dictionary<string, Dictionary<string, ChannelSourceItem>> hList = new Dictionary<string, Dictionary<string, ChannelSourceItem>>(StringComparer.OrdinalIgnoreCase);

			//fixed id string
			ChannelSourceItem sourceItem = new ChannelSourceItem
			{
				Id = "Root",
				DisplayName = "GENNECT One",
				IconIndex = 0,
				IsGroup = true,
				HasSubGroup = true,
				Visible = true,
				CheckState = CheckedState.Unchecked,
				SourceObject = fileGroups
			};

			// Copies taken before any child is added, so each of the four roots starts with its
			// own empty child list and the same Id "Root".
			ChannelSourceItem sourceItemMID = new ChannelSourceItem(sourceItem);
			ChannelSourceItem sourceItemLow = new ChannelSourceItem(sourceItem);
			ChannelSourceItem sourceItemLOSS = new ChannelSourceItem(sourceItem);

			foreach (var fileGroup in fileGroups)
			{
				var fileGroupNodes = new ChannelSourceItem
				{
					Id = fileGroup.FileGroupID,
					DisplayName = Helper.MakeFileGroupDisplayName(fileGroup),
					IconIndex = 2,
					IsGroup = true,
					HasSubGroup = true,
					Visible = true,
					CheckState = CheckedState.Unchecked,
					SourceObject = fileGroup
				};
				// The three copies share Id and SourceObject with fileGroupNodes but receive
				// different instrument nodes.
				var fileGroupNodesMID = new ChannelSourceItem(fileGroupNodes);
				var fileGroupNodesLow = new ChannelSourceItem(fileGroupNodes);
				var fileGroupNodesLOSS = new ChannelSourceItem(fileGroupNodes);

				// The out flag is not read here; SC and non-SC sorting alone decides the layout.
				bool isHarm = false;
				var instrumentsDictionary = new Dictionary<FileGroupData.FileDataInstrument, List<FileGroupData.ChannelData>>();
				foreach (FileGroupData.FileDataInstrument instrument in fileGroup.Instruments)
				{
					//ここでchannelsを取得してしまっている
					if (!instrumentsDictionary.ContainsKey(instrument))
					{
						instrumentsDictionary[instrument] = new List<FileGroupData.ChannelData>();
					}
					instrumentsDictionary[instrument].AddRange(Helper.GetChannels(fileGroup, instrument, out isHarm));
				}
				foreach (var kv in instrumentsDictionary)
				{
					var instrument = kv.Key;
					var channels = kv.Value;
					var instrumentGroupItem = new ChannelSourceItem
					{
						Id = $"{instrument.Model}#{instrument.Serial}",
						DisplayName = $"{instrument.Model}#{instrument.Serial}",
						IconIndex = 3,
						IsGroup = true,
						HasSubGroup = true,
						Visible = true,
						CheckState = CheckedState.Unchecked,
						SourceObject = channels
					};
					// Four copies of the instrument node: the first two take the non-SC numeric
					// and harmonic children, the last two the SC ones.
					var instrumentGroupItem2 = new ChannelSourceItem(instrumentGroupItem);
					var instrumentGroupItem3 = new ChannelSourceItem(instrumentGroupItem);
					var instrumentGroupItem4 = new ChannelSourceItem(instrumentGroupItem);
					var numericGroup = instrumentGroupItem;
					var lossGroup = instrumentGroupItem2;
					List<List<FileGroupData.ChannelData>> channelsList = new List<List<FileGroupData.ChannelData>>();
					// Index 0 holds channels without the "SC" suffix and index 1 those with it;
					// the loop below branches on this index.
					channelsList.Add(channels.Where(ch => !ch.IdName.EndsWith("SC")).ToList());
					channelsList.Add(channels.Where(ch => ch.IdName.EndsWith("SC")).ToList());

					for (int i = 0; i < channelsList.Count; ++i)
					{
						// An empty part adds no instrument node to any tree.
						if (channelsList[i].Count != 0)
						{
							// Fresh bucket nodes for every part of every instrument, so channels
							// never carry over between instruments or between the SC and non-SC
							// parts.
							foreach (string val in urmsList)
							{
								urms[val] = new ChannelSourceItem();
							}
							foreach (string val in hLvList)
							{
								hList[val] = new Dictionary<string, ChannelSourceItem>();
							}
							if (i == 1)
							{
								numericGroup = instrumentGroupItem3;
								lossGroup = instrumentGroupItem4;
							}

							// Collects "HF" channels for the harmonic tree; it is separate from
							// urms["OTHER"], which goes to the numeric tree, though both use Id
							// "OTHER".
							var urmsOtherItem = new ChannelSourceItem
							{
								Id = "OTHER",
								DisplayName = "OTHER",
								IconIndex = 6,
								IsGroup = false,
								HasSubGroup = false,
								Visible = true,
								CheckState = CheckedState.Unchecked,
								SourceObject = null
							};

							foreach (var channel in channelsList[i])
							{
								// The key is IdName with every digit removed, e.g. "Urms1" becomes
								// "Urms". In the SC part the key always ends in "SC", and the next
								// step strips those two letters, so "Urms1SC" also becomes "Urms".
								string channelKey = Regex.Replace(channel.IdName, "[0-9]", string.Empty);
								if (i == 1)
								{
									channelKey = channelKey.Substring(0, channelKey.Length - 2);
								}

								if (urms.ContainsKey(channelKey))
								{
									var urmsItem = urms[channelKey];
									var instrumentChannelItem = new ChannelSourceItem
									{
										Id = channel.IdName,
										DisplayName = channel.DisplayName,
										IconIndex = 6,
										IsGroup = false,
										HasSubGroup = false,
										Visible = true,
										CheckState = CheckedState.Unchecked,
										SourceObject = channel
									};
									urmsItem.SubItems.Add(instrumentChannelItem);
								}
								else if (hList.ContainsKey(channelKey))
								{
									var subHItem = hList[channelKey];
									string key = string.Empty;
									var match = Regex.Match(channel.IdName, "\\d+");
									string tmpKey = channelKey.Substring(0, 2) + match;
									if (!Char.IsNumber(channel.IdName, 2))
									{
										tmpKey = channelKey.Substring(0, 3) + match;
									}

									// The subgroup key is IdName minus its last three characters,
									// or minus five in the SC part to also drop "SC". For example,
									// an 8-character non-SC id and a 10-character SC id both keep
									// their first five characters.
									if (i == 0)
									{
										tmpKey = channel.IdName.Substring(0, channel.IdName.Length - 3);
									}
									else
									{
										tmpKey = channel.IdName.Substring(0, channel.IdName.Length - 5);
									}

									var instrumentChannelItem = new ChannelSourceItem
									{
										Id = channel.IdName,
										DisplayName = channel.DisplayName,
										IconIndex = 6,
										IsGroup = false,
										HasSubGroup = false,
										Visible = true,
										CheckState = CheckedState.Unchecked,
										SourceObject = channel
									};
									// The first channel with a given key creates its subgroup
									// node; later channels with that key join the same node.
									if (!subHItem.ContainsKey(tmpKey))
									{
										ChannelSourceItem groupItem = new ChannelSourceItem
										{
											Id = tmpKey,
											DisplayName = tmpKey,
											IconIndex = 6,
											IsGroup = false,
											HasSubGroup = false,
											Visible = true,
											CheckState = CheckedState.Unchecked,
											SourceObject = null
										};
										subHItem[tmpKey] = groupItem;
									}

									subHItem[tmpKey].SubItems.Add(instrumentChannelItem);
								}
								else if (channelKey.StartsWith("HF"))
								{
									var instrumentChannelItem = new ChannelSourceItem
									{
										Id = channel.IdName,
										DisplayName = channel.DisplayName,
										IconIndex = 6,
										IsGroup = false,
										HasSubGroup = false,
										Visible = true,
										CheckState = CheckedState.Unchecked,
										SourceObject = channel
									};
									urmsOtherItem.SubItems.Add(instrumentChannelItem);
								}
								else
								{
									var urms2Item = urms["OTHER"];
									var instrumentChannelItem = new ChannelSourceItem
									{
										Id = channel.IdName,
										DisplayName = channel.DisplayName,
										IconIndex = 6,
										IsGroup = false,
										HasSubGroup = false,
										Visible = true,
										CheckState = CheckedState.Unchecked,
										SourceObject = channel
									};
									urms2Item.SubItems.Add(instrumentChannelItem);
								}
							}


							// Each harmonic family that received channels becomes a group node,
							// with leaf counts stored on it and on each of its non-empty
							// subgroups.
							foreach (var kv2 in hList)
							{
								if (kv2.Value.Count != 0)
								{
									var subHarmItem = new ChannelSourceItem
									{
										Id = kv2.Key,
										DisplayName = kv2.Key,
										IconIndex = 6,
										IsGroup = true,
										HasSubGroup = true,
										Visible = true,
										CheckState = CheckedState.Unchecked,
										SourceObject = null
									};
									foreach (var kv3 in kv2.Value)
									{
										subHarmItem.SubItems.Add(kv3.Value);
									}

									subHarmItem.SourceObject = new CountObject { Count = ChannelCounts(subHarmItem) };
									foreach (var item in subHarmItem.SubItems)
									{
										if (item.SubItems.Count != 0)
										{
											item.SourceObject = new CountObject { Count = ChannelCounts(item) };
										}
									}
									lossGroup.SubItems.Add(subHarmItem);
								}
							}

							// The HF bucket is added only when it holds channels, after the
							// harmonic families.
							if (urmsOtherItem.SubItems.Count != 0)
							{
								lossGroup.SubItems.Add(urmsOtherItem);
							}

							// The bucket nodes were created blank, so Id, name and flags are
							// filled in here, only for buckets that received channels.
							foreach (var kv2 in urms)
							{
								if (kv2.Value.SubItems.Count != 0)
								{
									kv2.Value.Id = kv2.Key;
									kv2.Value.DisplayName = kv2.Key;
									kv2.Value.HasSubGroup = false;
									kv2.Value.IconIndex = 6;
									kv2.Value.IsGroup = false;
									kv2.Value.CheckState = CheckedState.Unchecked;
									kv2.Value.Visible = true;

									kv2.Value.SourceObject = new CountObject { Count = ChannelCounts(kv2.Value) };
									numericGroup.SubItems.Add(kv2.Value);
								}
							}

							// The file group node is added to a root once, after all of its
							// instruments have been placed.
							if (i == 0)
							{
								// The instrument nodes are attached whenever the part had
								// channels, even if no bucket for this tree received any.
								fileGroupNodes.SubItems.Add(numericGroup);
								fileGroupNodesMID.SubItems.Add(lossGroup);
							}
							else
							{
								fileGroupNodesLow.SubItems.Add(numericGroup);
								fileGroupNodesLOSS.SubItems.Add(lossGroup);
							}
						}
					}
				}
				// The numeric and harmonic file group nodes are attached together, so the first
				// two roots always list the same file groups, as do the last two.
				if (fileGroupNodes.SubItems.Count != 0)
				{
					sourceItem.SubItems.Add(fileGroupNodes);
					sourceItemMID.SubItems.Add(fileGroupNodesMID);
				}
				if (fileGroupNodesLow.SubItems.Count != 0)
				{
					sourceItemLow.SubItems.Add(fileGroupNodesLow);
					sourceItemLOSS.SubItems.Add(fileGroupNodesLOSS);
				}
			}

			// All four roots are returned even when they have no children.
			retValList.Add(sourceItem);
			retValList.Add(sourceItemMID);
			retValList.Add(sourceItemLow);
			retValList.Add(sourceItemLOSS);
			return retValList;
		}

		public override List<SourceItemBase> GetChannelSourceItems(List<ChannelMeta> channelMetas)
		{
			// Only the FileGroupData overload is implemented here, so callers must not use this
			// one.
			throw new InvalidOperationException("This factory does not support this method.");
		}
	}
}
