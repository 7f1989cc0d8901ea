/*
 * Imports battery profile tables either from archive files or from a USB-connected instrument,
 * running inside a BackgroundWorker's DoWork handler. Run picks the path from Type. Each path
 * first stores an empty failure result in e.Result, which a successful run replaces with the
 * collected headers and tables. Both paths report progress through the worker using the shared
 * BkArgumentA counters, and poll for cancellation between steps, setting e.Cancel and returning
 * false. The file path extracts each archive and reads a header list plus one JSON table per
 * profile; the device path queries identity, reads a table of recorded-profile flags, then fetches
 * each recorded profile in binary.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using System.Xml.Serialization;

using System.ComponentModel;     // BackgroundWorker用

using BRILAVEL.GENNECT.Communication;

using GENNECTXHelper;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using BRILAVEL.GENNECT.One.Common.Model;

using PBattery.XLib;

namespace PBattery
{
	/// <summary>
	/// プロファイルインポート用クラス
	/// </summary>
	public class ImportProfile
	{
		/// <summary>
		/// オペレーションモード
		/// </summary>
		public EBatteryImportType Type { get; set; }

		/// <summary>
		/// Progress counters written before each ReportProgress call: ImportFile sets dTotal, dNow
		/// and Now, while ImportDevice sets Total and Now.
		/// </summary>
		public GENNECTXHelper.BkArgumentA Arg { get; set; }
		/// <summary>
		/// Connection settings for the device path. In the file path only whether it is null
		/// matters, since that becomes the result's no-connection flag.
		/// </summary>
		public PluginContract.CommInfoUsb CommUsb { get; set; }
		/// <summary>
		/// Cancellation is always polled through this property, even inside the import methods that
		/// report progress through their worker parameter; Run passes this same instance, so both
		/// refer to one worker.
		/// </summary>
		public BackgroundWorker Worker { get; set; }
		/// <summary>
		/// Archive paths read only by the file path; paths that do not exist are skipped rather
		/// than failing the batch.
		/// </summary>
		public List<string> Filepaths { get; set; }

		#region コンストラクタ

		/// <summary>
		/// Stores the arguments as given with no checks; a null value is only rejected later by the
		/// import method that needs it, which shows a general error and returns false.
		/// </summary>
		public ImportProfile(
			  EBatteryImportType _type
			, List<string> _filepaths
			, BkArgumentA _arg
			, PluginContract.CommInfoUsb _usb
			, BackgroundWorker _worker
		)
		{
			this.Type = _type;
			this.Filepaths = _filepaths;
			this.Arg = _arg;
			this.CommUsb = _usb;
			this.Worker = _worker;
		}

		#endregion

		/// <summary>
		/// プロファイル一括インポート
		/// </summary>
		/// <param name="e">ワーカーのDoWorkイベント</param>
		/// <returns></returns>
		public bool Run(
			  DoWorkEventArgs e
			)
		{
			// Types other than DEV_DB and FILES_DB fall through the switch, so Run returns false
			// without touching e.Result.
			bool bRet = false;
			switch (this.Type)
			{
				case EBatteryImportType.DEV_DB:
					bRet = this.ImportDevice (
						  this.CommUsb
						, this.Arg
						, this.Worker
						, e
					);
					break;
				case EBatteryImportType.FILES_DB:
					// The last argument is true when no USB connection info was given; it is
					// passed on as the result's no-connection flag.
					bRet = this.ImportFile (
						  this.Filepaths
						, this.Arg
						, this.Worker
						, e
						, ((this.CommUsb) == null) ? true : false
					);
					break;
			}
			return bRet;
		}

		/// <summary>
		/// プロファイル情報を一括でインポートする
		/// </summary>
		/// <param name="_filepaths">プロファイル情報ファイル群のパス</param>
		/// <param name="_arg">進捗情報クラス</param>
		/// <param name="_worker">バックグラウンドワーカー</param>
		/// <param name="e">ワーカーのDoWorkイベント</param>
		/// <param name="flag">機器未接続フラグ</param>
		/// <returns>
		/// true 実行成功
		/// false 実行失敗
		/// </returns>
		private bool ImportFile(
			  List<string> _filepaths
			, GENNECTXHelper.BkArgumentA _arg
			, BackgroundWorker _worker
			, DoWorkEventArgs e
			, bool flag
		)
		{
			// bRet stays false on every early exit, and after those exits the caller sees the
			// empty failure result stored below, including after a cancellation or an unreadable
			// header list.
			bool bRet = false;

			//結果を空にする	
			e.Result = new ProfileImportResult(
				  EBatteryImportType.FILES_DB
				, EImportResult.Failure
				, new List<CommonHeader>()
				, new List<BatteryProfileTable>()
			);

			// Each of the four checks below shows the same general error and leaves the empty
			// failure result in place.
			if (_filepaths == null)
			{
				PluginContract.Helper.MessageHelper.ShowMsgError(PBattery.Properties.Resources.Msg_Error_General);
				return bRet;
			}
			if (_filepaths.Count <= 0)
			{
				PluginContract.Helper.MessageHelper.ShowMsgError(PBattery.Properties.Resources.Msg_Error_General);
				return bRet;
			}
			if (_arg == null)
			{
				PluginContract.Helper.MessageHelper.ShowMsgError(PBattery.Properties.Resources.Msg_Error_General);
				return bRet;
			}
			if (_worker == null)
			{
				PluginContract.Helper.MessageHelper.ShowMsgError(PBattery.Properties.Resources.Msg_Error_General);
				return bRet;
			}

			string strProgress = "";
			// One progress unit per archive: within an archive dNow walks from 0.05 up to about
			// 1.0, and Now is advanced by one in the finally block after each archive.
			_arg.dTotal = Convert.ToDouble(_filepaths.Count);

			int iCountImport = 0;

			List<CommonHeader> commonheaders = new List<CommonHeader>();
			List<BatteryProfileTable> profiles = new List<BatteryProfileTable>();

			#region ファイルインポート
			// Counts every archive handled, skipped ones included, for the progress text built in
			// the finally block.
			int iFileCount = 0;
			try
			{
				foreach (var temp in _filepaths)
				{
					// files receives the extracted file list, paths the header files and rmPaths
					// the folders to remove; paths and rmPaths are deleted in the finally block.
					List<string> files = new List<string>();
					List<string> paths = new List<string>();
					List<string> rmPaths = new List<string>();
					try
					{
						// ファイルの存在チェック
						if (false == File.Exists(temp))
						{
							// This continue still runs the finally block, so progress advances for
							// a missing file too.
							continue;
						}

						// 処理のキャンセル要求の確認
						if (this.Worker.CancellationPending == true)
						{
							// Returning from inside the try also runs the finally cleanup, and
							// e.Result stays the empty failure set, so profiles gathered from
							// earlier archives are dropped.
							e.Cancel = true;
							return bRet;
						}

						_arg.dNow = 0.05;
						strProgress = PBattery.Properties.Resources.Txt_Import_Progress_Extracting;
						_worker.ReportProgress(_arg.GetPercent(), strProgress);
						ErrorArchive error = ErrorArchive.None;

						// Every archive is extracted into this same work folder, which is also the
						// base folder searched by CheckDataExist below.
						string PATH_EXTRACT = System.IO.Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.BATT_THRESHOLD_WORK, false), Properties.Settings.Default.ThresholdWorkPath);

						// An extraction failure skips only this archive.
						if (false == CommonHeaderUtility.ExtractHok(temp, PATH_EXTRACT, ref files, out error))
						{
							continue;
						}

						// 処理のキャンセル要求の確認
						if (this.Worker.CancellationPending == true)
						{
							e.Cancel = true;
							return bRet;
						}

						_arg.dNow = 0.10;
						strProgress = PBattery.Properties.Resources.Txt_Import_Progress_Collect_Related_Info;
						_worker.ReportProgress(_arg.GetPercent(), strProgress);
						error = ErrorArchive.None;
						if (false == CommonHeaderUtility.ExtractHeaderContents(files, ref paths, ref rmPaths, out error))
						{
							continue;
						}

						// 処理のキャンセル要求の確認
						if (this.Worker.CancellationPending == true)
						{
							e.Cancel = true;
							return bRet;
						}

						//共通ヘッダリストの定義
						List<CommonHeader> line_headers = new List<CommonHeader>();
						List<BatteryProfileTable> line_profiles = new List<BatteryProfileTable>();
						string json_text = "";
						try
						{

							// Only the first header file is read. If paths is empty, the index
							// throws and the catch below moves on to the next archive.
							using (System.IO.StreamReader sr = new System.IO.StreamReader(paths[0], System.Text.Encoding.UTF8))
							{
								json_text = sr.ReadToEnd();
							}
							line_headers = JsonSerializer.Deserialize<List<CommonHeader>>(json_text, null);
							if (null == line_headers)
							{
								PluginContract.Helper.MessageHelper.ShowMsgError(PBattery.Properties.Resources.Msg_Error_Import_InvalidHeaderFormat);
								// A header file that parses to null ends the whole batch with an
								// error, not just this archive, and the profiles collected so far
								// are discarded.
								return bRet;
							}

							// 処理のキャンセル要求の確認
							if (this.Worker.CancellationPending == true)
							{
								e.Cancel = true;
								return bRet;
							}

							int nCountAll = line_headers.Count();
							double fAdd = 0;
							// The remaining 0.90 of this archive's progress is split evenly over
							// its headers. For example, 4 headers add 0.225 each, so dNow goes
							// 0.10, 0.325, 0.55, 0.775, 1.0. With no headers fAdd stays 0 and the
							// loop never runs.
							if (0 < nCountAll) fAdd = Convert.ToDouble( 0.90 / nCountAll);
							strProgress = string.Format(Properties.Resources.Txt_ImportProfile_ProgressMessage, 0, nCountAll);
							_worker.ReportProgress(_arg.GetPercent(), strProgress);
							for (int lp = 0; lp < nCountAll; lp++)
							{
								_arg.dNow += fAdd;
								strProgress = string.Format(Properties.Resources.Txt_ImportProfile_ProgressMessage, lp + 1, nCountAll);
								_worker.ReportProgress(_arg.GetPercent(), strProgress);

								// Only headers typed battery_profile produce data; any other type
								// only advances progress.
								switch (line_headers[lp].Type)
								{
									case "battery_profile":
										string path_file = "";
										// CheckDataExist looks up the header's Folder under the
										// work folder and returns the file through path_file; when
										// it reports false, the header is skipped.
										if (true == CommonHeaderUtility.CheckDataExist(PATH_EXTRACT, line_headers[lp].Folder, out path_file))
										{
											// Any exception while reading or parsing this one
											// profile is swallowed by the empty catch, and the
											// loop goes on with the next header.
											try
											{
												string json_battery_profile_text = "";
												BatteryProfileTable line_profile;
												using (System.IO.StreamReader sr = new System.IO.StreamReader(path_file, System.Text.Encoding.UTF8))
												{
													json_battery_profile_text = sr.ReadToEnd();
												}
												line_profile = JsonSerializer.Deserialize<BatteryProfileTable>(json_battery_profile_text, null);
												// This continue moves on to the next header, not the
												// next archive.
												if (null == line_profile) continue;

												//Jsonデータに格納されていないメモリナンバーエンドのデータ作成
												for (int lpProf = 0; lpProf < line_profile.Profiles.Count; lpProf++)
												{
													// Memory_Num_End is not in the JSON, so it is
													// rebuilt here the same way the device path derives
													// it. Example: mem start 10, battery 5..8 gives 13.
													// This loop covers every entry in the table.
													line_profile.Profiles[lpProf].Memory_Num_End = line_profile.Profiles[lpProf].Memory_Num_Start + line_profile.Profiles[lpProf].Battery_Num_End - line_profile.Profiles[lpProf].Battery_Num_Start;
												}

												// Folder is blanked on the kept header after its
												// only use above, locating the profile file in the
												// work folder.
												line_headers[lp].Folder = "";
												line_headers[lp].Uuid = "";

												// Headers and tables are added in pairs, so index i
												// of commonheaders describes index i of profiles.
												commonheaders.Add(line_headers[lp]);
												profiles.Add(line_profile);

												// Counted only after both lists have grown, so
												// iCountImport equals the number of pairs.
												iCountImport++;

												// 処理のキャンセル要求の確認
												if (this.Worker.CancellationPending == true)
												{
													e.Cancel = true;
													return bRet;
												}
											}
											catch
											{
											}

										}
										break;
									default:
										break;
								}
							}

						}
						catch {
							// Any other failure in this archive, such as an exception while
							// reading or parsing the header file, skips to the next archive once
							// the finally block has run.
							continue;
						}
					}
					finally
					{
						try
						{
							// Cleanup runs for every archive however its try ended, including
							// returns on cancellation; errors here are swallowed so cleanup cannot
							// stop the batch.
							CommonUtility.DeleteFiles(paths);
							CommonUtility.DeleteDirs(rmPaths);
							_arg.Now += 1;
							// For example, the third of five archives shows 3 and 5, because
							// iFileCount is still 2 when the text is formatted.
							strProgress = string.Format(Properties.Resources.Txt_ImportProfile_ProgressMessage, iFileCount + 1, _filepaths.Count);
							_worker.ReportProgress(_arg.GetPercent(), strProgress);
							++iFileCount;
						}
						catch
						{
						}
					}
				}
				// When no archive yielded a profile, the batch counts as failed; unlike the early
				// exits, this failure result carries the no-connection flag.
				if (0 == iCountImport)
				{
					//結果を空にする	
					e.Result = new ProfileImportResult(
						  Type
						, EImportResult.Failure
						, new List<CommonHeader>()
						, new List<BatteryProfileTable>()
					);
					(e.Result as ProfileImportResult).SetNoConnectionFlag(flag);
					bRet = false;
					return bRet;
				}
			}
			catch (System.Exception ex)
			{
				// Shows the exception text and returns false.
				PluginContract.Helper.MessageHelper.ShowMsgError(ex.Message);
				return bRet;
			}
			#endregion

			// Resultの設定
			e.Result = new ProfileImportResult(
				  Type
				, EImportResult.Success
				, commonheaders
				, profiles
			);
			(e.Result as ProfileImportResult).SetNoConnectionFlag(flag);
			// The success result holds every header and table pair gathered across all archives.
			bRet = true;
			return bRet;
		}

		/// <summary>
		/// プロファイル情報を一括でインポートする
		/// </summary>
		/// <param name="_usb">キャプチャユニットに接続するための情報クラス</param>
		/// <param name="_arg">進捗情報クラス</param>
		/// <param name="_worker">バックグラウンドワーカー</param>
		/// <param name="e">ワーカーのDoWorkイベント</param>
		/// <returns>
		/// true 実行成功
		/// false 実行失敗
		/// </returns>
		private bool ImportDevice(
			  PluginContract.CommInfoUsb _usb
			, GENNECTXHelper.BkArgumentA _arg
			, BackgroundWorker _worker
			, DoWorkEventArgs e
		)
		{
			// As in the file path, the empty failure result stays in place on every exit that
			// returns false; only a fully completed read replaces it.
			bool bRet = false;

			//結果を空にする	
			e.Result = new ProfileImportResult(
				  EBatteryImportType.DEV_DB
				, EImportResult.Failure
				, new List<CommonHeader>()
				, new List<BatteryProfileTable>()
			);

			// 引数チェック
			if (_usb == null)
			{
				PluginContract.Helper.MessageHelper.ShowMsgError(PBattery.Properties.Resources.Msg_Error_General);
				return bRet;
			}
			if (_arg == null)
			{
				PluginContract.Helper.MessageHelper.ShowMsgError(PBattery.Properties.Resources.Msg_Error_General);
				return bRet;
			}
			if (_worker == null)
			{
				PluginContract.Helper.MessageHelper.ShowMsgError(PBattery.Properties.Resources.Msg_Error_General);
				return bRet;
			}

			// The client is created before the try so that the finally block can close it after
			// any exit, including a failed Connect.
			HUsbClient clsClient = new HUsbClient(_usb.Com, _usb.BaudRate);

			// 通信用データ
			bool bExec = false;
			bool bRecv = false;
			string response = "";
			string strSerial = "";

			string strProgress = string.Format(
				  Properties.Resources.Txt_ImportProfile_ProgressMessage
				, 0
				, BatteryConst.Profile_Data_Count
			);

			Dictionary<int, bool> ProfileManageDictionary;

			BatteryProfileTable prof_table;

			try
			{
				#region 機器接続確認
				// Returning here still runs the finally block.
				if (false == clsClient.Connect()) return false;

				if (Worker.CancellationPending == true)
				{
					e.Cancel = true;
					return bRet;
				}

				// IDNコマンド送受信
				switch (BatteryConst.GetBatteryInstrumentType(_usb.Model))
				{
					case EBInstrumentType.BT3556_50:
					case EBInstrumentType._BT3554_50:	// テスト用IDNコマンド
						// Both the BT3556_50 and _BT3554_50 models send the identity query; any
						// other model returns false before an identity is parsed.
						bExec = clsClient.SendReceive("*IDN?\r\n", out response, "\r\n", 1, null, 1000, true);
						break;
					default:
						bExec = false;	// バイナリ取得不可
						break;
				}
				if (bExec == false) return bRet;

				IDN idn = new IDN(
					  IDN.Type.BASIC
					, response
					, "\r\n"
				);
				// The parsed identity supplies Model and Serial for the header built at the end.
				if (CommonUtil.ComparePropertiesTo(idn, null)) return bRet;
				idn.Serial = (!String.IsNullOrEmpty(strSerial)) ? strSerial : idn.Serial;

				List<byte> response1;

				// From here on only the _BT3554_50 model has a branch; every other model,
				// BT3556_50 included, leaves bExec false and returns.
				switch (BatteryConst.GetBatteryInstrumentType(_usb.Model))
				{
					case EBInstrumentType._BT3554_50:		// テスト用
						bExec = clsClient.SendReceive(
							":PROFILE:TABLE:CHECK?" + "\r\n"
							, out response1
							, BatteryConst.Profile_Management_Size
							, "\r\n"
							, 1
							, null
							, 1000
						);
						break;
					default:
						response1 = null;
						bExec = false;
						break;
				}
				if (false == bExec) return bRet;

				switch (BatteryConst.GetBatteryInstrumentType(_usb.Model))
				{
					case EBInstrumentType._BT3554_50:           //テスト用
						// The reply bytes become a dictionary from profile number to a recorded
						// flag.
						bRecv = GetManageDictionary(response1, out ProfileManageDictionary);
						break;
					default:
						ProfileManageDictionary = null;
						bRecv = false;
						break;
				}
				if (false == bRecv)
				{
					PluginContract.Helper.MessageHelper.ShowMsgError(PBattery.Properties.Resources.Msg_Error_General);

					return bRet;
				}

				if (Worker.CancellationPending == true)
				{
					e.Cancel = true;
					return bRet;
				}

				foreach (var item in ProfileManageDictionary)
				{
					Console.WriteLine(item.Key + ":" + item.Value.ToString());
				}

				switch (BatteryConst.GetBatteryInstrumentType(_usb.Model))
				{
					case EBInstrumentType._BT3554_50:       //テスト用
						// START opens the data transfer; the matching END is sent in the finally
						// block.
						bExec = clsClient.SendReceive(
							":PROFILE:DATA:START" + "\r\n"
							, out response
							, "\r\n"
							, 1
							, null
							, 1000
							, true
						);
						break;
					default:
						bExec = false;
						break;
				}
				if (false == bExec) return bRet;

				#endregion

				// 進捗メッセージの設定
				_arg.Total = BatteryConst.Profile_Data_Count;
				// From here progress counts profiles: Total is the expected profile count and Now
				// grows by one per dictionary entry.
				_arg.Now = 0;

				prof_table = new BatteryProfileTable(false);

				#region バイナリ取得
				foreach (var item in ProfileManageDictionary)
				{
					bool bBin = false;
					BatteryProfileTable.BProfile profile;
					// Flagged numbers are fetched and parsed, while unflagged ones get a
					// placeholder BProfile built from the number alone, so the table gets one
					// entry per dictionary key.
					if (item.Value)//値がTrueなら
					{
						// バイナリコマンド送受信
						List<byte> response2;

						switch (BatteryConst.GetBatteryInstrumentType(_usb.Model))
						{
							case EBInstrumentType._BT3554_50:       //テスト用
								// For key 5 this sends the BIN query with 5 appended and expects a
								// reply of Profile_Data_Size bytes.
								bBin = clsClient.SendReceive(
									":PROFILE:DATA:BIN? " + item.Key + "\r\n"
									, out response2
									, BatteryConst.Profile_Data_Size
									, "\r\n"
									, 1
									, null
									, 1000
								);
								break;
							default:
								response2 = null;
								bBin = false;
								break;
						}
						// A failed transfer or parse of any single profile abandons the whole
						// import.
						if (false == bBin) return bRet;

						// バイナリ解析
						switch (BatteryConst.GetBatteryInstrumentType(_usb.Model))
						{
							case EBInstrumentType._BT3554_50:      //テスト用
								bRecv = GetProfileDataBT3554_50(
									item.Key
									, response2
									, _usb
									, out profile
								);
								break;
							default:
								profile = null;
								bRecv = false;
								break;

						}
						if (false == bRecv)
						{
							return bRet;
						}
					}
					else
					{
						profile = new BatteryProfileTable.BProfile(item.Key);
					}
					//バッテリープロファイルにプロファイル情報を追加
					prof_table.Profiles.Add(profile);

					// 進捗メッセージの設定
					_arg.Now += 1;
					strProgress = string.Format(
						Properties.Resources.Txt_ImportProfile_ProgressMessage
						, _arg.Now
						, BatteryConst.Profile_Data_Count
						);
					// 進捗メッセージの発行
					_worker.ReportProgress(_arg.GetPercent(), strProgress);

					if (Worker.CancellationPending == true)
					{
						e.Cancel = true;
						return bRet;
					}
				}
				// The counts match only when the management reply had at least Profile_Data_Count
				// bytes, because GetManageDictionary stops early otherwise.
				if (BatteryConst.Profile_Data_Count != prof_table.Profiles.Count)
				{
					PluginContract.Helper.MessageHelper.ShowMsgError(PBattery.Properties.Resources.Msg_Error_General);

					return bRet;
				}

				// A single header describes the whole device table. Instrument joins model and
				// serial with '#'; for example, model M and serial 7 give M#7.
				var headers = new List<CommonHeader>();
				//コモンヘッダ設定
				var temp_header_class = new CommonHeader();
				temp_header_class.Additional = new List<string>();
				temp_header_class.Check = false;
				temp_header_class.CoFolders = new List<string>();
				temp_header_class.Comment = "";
				temp_header_class.Datetime = CommonUtility.GetDateTimeString(DateTime.Now);
				temp_header_class.Title = "";
				temp_header_class.Type = "battery_profile";
				temp_header_class.Uuid = "";
				temp_header_class.Folder = "";
				temp_header_class.Gps = new List<string>();
				temp_header_class.Model = new List<string> { idn.Model };
				temp_header_class.Serial = new List<string> { idn.Serial };
				temp_header_class.Instrument = new List<string> { string.Format("{0}#{1}", idn.Model, idn.Serial) };
				temp_header_class.Tag = new List<string>();
				temp_header_class.GroupPath = "";

				headers.Add(temp_header_class);

				var profiles = new List<BatteryProfileTable>();
				//データ追加
				profiles.Add(prof_table);

				// Resultの設定
				e.Result = new ProfileImportResult(
					  Type
					, EImportResult.Success
					, headers
					, profiles
				);
				#endregion
			}
			catch
			{
				// Any exception returns false; the finally block still runs.
				return false;
			}
			finally
			{
				//終了処理
				try
				{
					// END is sent for the _BT3554_50 model whenever the try exits, even if START
					// was never reached, and its outcome is ignored.
					switch (BatteryConst.GetBatteryInstrumentType(_usb.Model))
					{
						case EBInstrumentType._BT3554_50:      //テスト用
							bExec = clsClient.SendReceive(
								":PROFILE:DATA:END" + "\r\n"
								, out response
								, "\r\n"
								, 1
								, null
								, 1000
								, true
							);
							break;
						default:
							bExec = false;
							break;
					}

				}
				catch { }

				// Close runs after every exit from the try, whether it succeeded or failed.
				clsClient.Close();
			}
			// Reached only when the try completed without returning, so true here means the
			// success result was stored.
			bRet = true;

			return bRet;
		}

		#region 機器通信用メソッド
		/// <summary>
		/// 機器からbinary形式で受信したプロファイル管理フラグを辞書形式に変換するメソッド
		/// </summary>
		/// <param name="_bin_source">受信したbinary</param>
		/// <param name="profile_dictionary">変換後の辞書型変数</param>
		/// <returns></returns>
		private static bool GetManageDictionary(List<byte> _bin_source, out Dictionary<int, bool> profile_dictionary)
		{
			// Only bit 0 of each reply byte is used; for example, bytes 0x01, 0x00, 0x03 give 1
			// true, 2 false, 3 true. Keys start at 1 and stop at Profile_Data_Count or when the
			// bytes run out, and the method returns true either way.
			List<bool> bool_list = new List<bool>();
			profile_dictionary = null;
			int counter;
			foreach (var item in _bin_source)
			{
				if ((item & 0x01) == 0x01) bool_list.Add(true);
				else bool_list.Add(false);
			}
			BitArray bit_array = new BitArray(bool_list.ToArray());
			profile_dictionary = new Dictionary<int, bool>();
			counter = 0;

			foreach (var item in bit_array)//最初のList,Dictionaryに200個データがあるが、記録されているのは200個までなので
			{
				profile_dictionary.Add(counter + 1, (bool)item);
				++counter;
				// Caps the dictionary at Profile_Data_Count entries even when the reply holds more
				// bytes.
				if (counter >= BatteryConst.Profile_Data_Count) break;
			}
			return true;
		}

		/// <summary>
		/// 機器から受信したBT3554用プロファイルデータを解析するメソッド
		/// </summary>
		/// <param name="data_num">プロファイル番号</param>
		/// <param name="_bin_source">受信したbinaryデータ</param>
		/// <param name="_usb">機器の情報</param>
		/// <param name="profile">解析したデータを格納する変数</param>
		/// <returns>
		/// true 正常、または機器異常
		/// false 取得失敗
		/// </returns>
		private static bool GetProfileDataBT3554_50(
			  int data_num
			, List<byte> _bin_source
			, PluginContract.CommInfoUsb _usb
			, out BatteryProfileTable.BProfile profile
		)
		{
			// Bytes 0 to 4 pack the fields: bit 7 of byte 0 marks a recorded profile, followed by
			// 8 bits of profile number, 9 of battery start, 9 of battery end, 4 of unit and 9 of
			// memory start, the last made from bit 0 of byte 3 and all of byte 4.
			profile = new BatteryProfileTable.BProfile();
			System.Text.UTF8Encoding enc = new System.Text.UTF8Encoding();
			try
			{
				//プロファイルが未記録ならProfile_Numのみを取得する
				if ((_bin_source[0] >> 7) == 0x00)
				{
					// For an unrecorded entry only the profile number is decoded, and the method
					// still returns true.
					int prof_num = (_bin_source[0] << 1) & 0xFE | ((_bin_source[1] >> 7) & 0x01);

					profile.Prof_Num = prof_num;
				}
				else
				{
					// Example: bytes 80 81 01 04 0A (hex) give profile 1, batteries 4 to 8, unit 2
					// and memory start 10, so the memory end set below is 14.
					int prof_num = (_bin_source[0] << 1) & 0xFE | ((_bin_source[1] >> 7) & 0x01);
					int batt_num_start = ((_bin_source[1] << 2) & 0x01FC) | ((_bin_source[2] >> 6) & 0x03);
					int batt_num_end = ((_bin_source[2] << 3) & 0x01F8) | ((_bin_source[3] >> 5) & 0x07);
					int unit = (_bin_source[3] >> 1) & 0x0F;
					int mem_num_start = (_bin_source[3] << 8) & 0x0100 | _bin_source[4];

					byte[] bin_source = _bin_source.ToArray();

					// Two 72-byte UTF-8 text fields follow at offsets 5 and 77, padded with NUL. A
					// reply shorter than 149 bytes throws, and the catch reports it.
					string pos_info = enc.GetString(bin_source, 5, 72);
					pos_info = pos_info.TrimEnd('\0');
					string dev_info = enc.GetString(bin_source, 77, 72);
					dev_info = dev_info.TrimEnd('\0');

					// Each range check returns false without a message, which makes ImportDevice
					// stop.
					if (prof_num < 1 || 200 < prof_num) return false;
					// Battery order is enforced only when both numbers are non-zero, so a zero
					// start or end passes this check.
					if (batt_num_start * batt_num_end != 0 &&
						batt_num_start > batt_num_end
					) return false;
					if (unit < 0 || 12 < unit) return false;

					//メモリナンバーはoptionによって1つもデータがない場合でも0が入っている可能性がある(BT3556基板版)
					//その場合バッテリーナンバーでメモリナンバーエンドを計算して、制限範囲内なら受け入れる
					if (batt_num_start < 0 || 500 < batt_num_start) return false;
					if (batt_num_end < 0 || 500 < batt_num_end) return false;
					if (mem_num_start < 0 || 500 < mem_num_start) return false;
					// The derived memory end must also stay within 0 to 500; for example, memory
					// start 498 with batteries 1 to 5 gives 502 and is rejected.
					if (mem_num_start + (batt_num_end - batt_num_start) < 0 ||
						500 < mem_num_start + (batt_num_end - batt_num_start)
					) return false;

					// A zero in any of the three numbers marks the profile as holding no data,
					// though the decoded values are still stored.
					bool isExist = true;
					if (batt_num_end == 0) isExist = false;
					if (batt_num_start == 0) isExist = false;
					if (mem_num_start == 0) isExist = false;

					profile.Prof_Exist = isExist;
					profile.Prof_Num = prof_num;
					profile.Battery_Num_Start = batt_num_start;
					profile.Battery_Num_End = batt_num_end;
					profile.Memory_Num_Start = mem_num_start;
					profile.Memory_Num_End = mem_num_start + (batt_num_end - batt_num_start);
					// The unit value, already checked to be 0 to 12, is cast straight to EMemUnit.
					profile.SetMemoryUnit((EMemUnit)unit);
					profile.Device_Info = dev_info;
					profile.Position_Info = pos_info;
				}
			}
			catch (Exception ex)
			{
				// Any exception, such as from a short reply, shows its message and returns false.
				PluginContract.Helper.MessageHelper.ShowMsgError(ex.Message);
				return false;
			}
			return true;

		}
		#endregion
	}
}
