/*
 * Builds and saves the monitoring channel list. Startup turns product dictionaries into a product
 * list and starts the channel query. When the query completes, the handler rebuilds the inherited
 * repository from the returned instrument channels. It marks each channel as selected if it
 * appears in the main controller's current selection, then raises StartupCompleted. Separate
 * Save/Load pairs write and read the channel selection and the calculated channel list as XML
 * files in a settings folder. Overloads that take a ClassSystemManager get that folder from
 * GetModelChSettingsPath(false). Startup relies on the constructor having wired the completion
 * handler.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Xml;
using Brilavel.SmartSite.MainObject;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using ModelChannelInfo = BRILAVEL.GENNECT.One.Common.Model.ChannelInfo;

namespace MonitoringLibrary.XAccess
{
    public class MonitoringChannelRepository : ChannelRepositoryBase
    {
        /// <summary>
        /// Runs the channel query. The constructor subscribes the completion handler only to the
        /// instance it creates, so an instance assigned later through the setter does not trigger
        /// OnStartupCompleted.
        /// </summary>
        protected ChannelSelection Channel { get; set; }
        #region Constructor / Destructor
        public MonitoringChannelRepository()
        {
            Channel = new ChannelSelection();
            Channel.GetAllChannelCompleted += OnStartupCompleted;
        }
        #endregion

        # region 独自実装

        public delegate void StartupCompletedEventHandler(object sender);
        public event StartupCompletedEventHandler StartupCompleted; /**< 起動完了イベント */

        /// <summary>
        /// Runs when the query completes. The current selection is first turned into per-instrument
        /// hash sets so each channel lookup is a set test. With no main controller the sets are
        /// null and every channel is added unselected. The repository is cleared first so a
        /// repeated startup does not leave the previous channels behind.
        /// </summary>
        private void OnStartupCompleted(object sender, ChannelCompletedEventArgs arg)
        {
            var hashSelected = GetHashInstrumentChannels(SSUSetting.RTLoggingMainController != null ? SSUSetting.RTLoggingMainController.SelectedChannels : null);

            base.Repository.Clear();
            foreach (var instChannel in arg.InstrumentChannels)
            {
                var instrumentName = instChannel.Key;
                
                foreach (KeyValuePair<string, string> chPair in instChannel.Value)
                {
                    // Pulseは除外
                    if (chPair.Value.Contains("Pulse")) continue;
                    
                    // The key is passed as the channel id and the value is the text tested for
                    // "Pulse". For example, a selection of {"A": {"CH1"}} adds A/CH1 as selected
                    // and A/CH2 as not selected.
                    Add(instrumentName, chPair.Key, chPair.Value, IsMatch(instrumentName, chPair.Key, hashSelected));
                }
            }

            // Raised only after the repository has been fully rebuilt, so subscribers see the
            // complete list.
            if (StartupCompleted != null)
            {
                StartupCompleted(this);
            }
        }

        /// <summary>
        /// Every product dictionary must contain all six keys, or the indexer throws
        /// KeyNotFoundException. A value of the wrong type becomes null through "as". The timeouts
        /// are passed to Channel.Start unchanged. Results arrive later through OnStartupCompleted,
        /// not from this method.
        /// </summary>
        public void Startup(List<Dictionary<string, object>> productInfo, int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            var list = new ProductList();

            foreach (Dictionary<string, object> p in productInfo)
            {
                var company = p["company"] as string;
                var model = p["model"] as string;
                var serial = p["serial"] as string;
                var version = p["version"] as string;
                var connection = p["connection"] as ConnectionLan;
                var commonConfiguration = p["commonConfiguration"] as Dictionary<string, Object>;
                
                list.AddProduct(company, model, serial, version, connection, commonConfiguration);
            }

            Channel.Start(list, connectTimeout, receiveTimeout);
        }

        /// <summary>
        /// チャンネル選択の保存
        /// </summary>
        public void SaveSelectedChannelsXML(ClassSystemManager _SystemManager, Dictionary<string, List<ModelChannelInfo>> _selectedChannels)
        {
            // Uses the settings folder from GetModelChSettingsPath(false) and leaves backup at its
            // default of true.
            SaveSelectedChannelsXML(_SystemManager,
                                     _SystemManager.GetModelChSettingsPath(false),
                                     _selectedChannels);
        }

        /// <summary>
        /// チャンネル選択の読み込み
        /// </summary>
        public Dictionary<string, List<ModelChannelInfo>> LoadSelectedChannelsXML(ClassSystemManager _SystemManager)
        {
            return LoadSelectedChannelsXML(_SystemManager.GetModelChSettingsPath(false));
        }
                /// <summary>
        /// チャンネル選択の保存
        /// </summary>
        public void SaveSelectedChannelsXML(ClassSystemManager _SystemManager, string _ModelChSettingsPath, Dictionary<string, List<ModelChannelInfo>> _selectedChannels, bool fBackup = true)
        {
            // A null selection returns without touching the file. Any exception is caught and only
            // its message is printed, so the caller gets no signal that the save failed.
            try
            {
                if (_selectedChannels == null)
                {
                    return;
                }

                var filename = Path.Combine(_ModelChSettingsPath, "channel_selection.xml");

                // The backup helper is called with true before the write and with false after it.
                // If writing throws, the second call is skipped.
                if (fBackup)
                    SSUSetting.RTLoggingMainController.FileBackUp(_SystemManager, filename, typeof(Dictionary<string, List<ModelChannelInfo>>), true);



                // WCFやDictionaryは扱える型に制限がありNG
                var serializer = new DataContractSerializer(typeof(Dictionary<string, List<ModelChannelInfo>>));
                // UTF8Encoding(false) writes the file without a byte-order mark.
                var writerSettings = new XmlWriterSettings { Encoding = new System.Text.UTF8Encoding(false) };
                var w = XmlWriter.Create(filename, writerSettings);
                serializer.WriteObject(w, _selectedChannels);
                // Closing the writer flushes it, so the file holds the full document only after
                // this call.
                w.Close();

                if (fBackup)
                    SSUSetting.RTLoggingMainController.FileBackUp(_SystemManager, filename, typeof(Dictionary<string, List<ModelChannelInfo>>), false);
            }
            catch (Exception ex)
            {
                System.Console.WriteLine(ex.Message);
            }
        }

        /// <summary>
        /// チャンネル選択の読み込み
        /// </summary>
        public Dictionary<string, List<ModelChannelInfo>> LoadSelectedChannelsXML(string _ModelChSettingsPath)
        {
        	// A missing file returns null, while a file that cannot be read in either format
        	// returns an empty dictionary. Callers therefore have to handle both null and empty.
        	// LoadCalcChannelsXML returns an empty list in both cases instead.
        	var filename = Path.Combine(_ModelChSettingsPath, "channel_selection.xml");
        	if (!File.Exists(filename))
            {
                return null;
        	}
        	
        	// WCFやDictionaryは扱える型に制限がありNG
        	try
            {
            	var serializer = new DataContractSerializer(typeof(Dictionary<string, List<ModelChannelInfo>>));
            	using (var r = XmlReader.Create(filename))
            	{
            		var requestResult = (Dictionary<string, List<ModelChannelInfo>>)serializer.ReadObject(r);
            		return requestResult;
            	}
            }
            catch (SerializationException)
            {
                // #13077 V10.05からV10.07のファイルではSerlizeObjectに失敗するため古い処理を適用する。
                try
                {
                    // If the file does not deserialize as ModelChannelInfo lists, the same file is
                    // read again as lists of the ChannelInfo type in scope here.
                    var oldSerializer = new DataContractSerializer(typeof(Dictionary<string, List<ChannelInfo>>));
                    Dictionary<string, List<ChannelInfo>> oldResult;
                    using (var oldReader = XmlReader.Create(filename))
                    {
                        oldResult = (Dictionary<string, List<ChannelInfo>>)oldSerializer.ReadObject(oldReader);
                    }
                    if (oldResult == null)
                    {
                        return new Dictionary<string, List<ModelChannelInfo>>();
                    }

                    // Converts old entries to the new type by serializing them to JSON and
                    // deserializing that JSON as ModelChannelInfo lists. This works only as far as
                    // the old entries' JSON form matches the new type's.
                    var converted = JsonSerializer.Deserialize<Dictionary<string, List<ModelChannelInfo>>>(JsonSerializer.Serialize<Dictionary<string, List<ChannelInfo>>>(oldResult));
                    if (converted == null)
                    {
                        return new Dictionary<string, List<ModelChannelInfo>>();
                    }
                    return converted;
                }
                catch (Exception)
                {
                    // Any failure in the fallback path also yields an empty dictionary, so the
                    // caller can continue and overwrite the file with new data.
                    return new Dictionary<string, List<ModelChannelInfo>>();
                }
            }
            catch (Exception)
            {
                // 新旧の処理に失敗した場合、新しいデータで上書きさせたいので空のデータを返して正常に処理を抜ける。
                return new Dictionary<string, List<ModelChannelInfo>>();
            }
        }

        /// <summary>
        /// 演算あり機器情報の保存
        /// </summary>
        public void SaveCalcChannelsXML(ClassSystemManager _SystemManager, List<ChannelCalcInfo> _calcChannels)
        {
            // Uses the settings folder from GetModelChSettingsPath(false) and leaves backup at its
            // default of true.
            SaveCalcChannelsXML(_SystemManager,
                                 _SystemManager.GetModelChSettingsPath(false),
                                 _calcChannels);
        }

        /// <summary>
        /// 演算あり機器情報の読み込み
        /// </summary>
        public List<ChannelCalcInfo> LoadCalcChannelsXML(ClassSystemManager _SystemManager)
        {
            return LoadCalcChannelsXML(_SystemManager.GetModelChSettingsPath(false));
        }


        /// <summary>
        /// 演算あり機器情報の保存
        /// </summary>
        public void SaveCalcChannelsXML(ClassSystemManager _SystemManager, string _ModelChSettingsPath, List<ChannelCalcInfo> _calcChannels, bool fBackup = true)
        {
            // Works the same way as the selection save: a null list skips writing, backup calls
            // surround the write, and errors are only printed.
            try
            {
                if (_calcChannels == null)
                {
                    return;
                }

                var filename = Path.Combine(_ModelChSettingsPath, "channel_calc.xml");


                if (fBackup)
                    SSUSetting.RTLoggingMainController.FileBackUp(_SystemManager, filename, typeof(List<ChannelCalcInfo>), true);


                // WCFやDictionaryは扱える型に制限がありNG
                var serializer = new DataContractSerializer(typeof(List<ChannelCalcInfo>));
                var writerSettings = new XmlWriterSettings { Encoding = new System.Text.UTF8Encoding(false) };
                var w = XmlWriter.Create(filename, writerSettings);
                serializer.WriteObject(w, _calcChannels);
                w.Close();


                if (fBackup)
                    SSUSetting.RTLoggingMainController.FileBackUp(_SystemManager, filename, typeof(List<ChannelCalcInfo>), false);
            }
            catch (Exception ex)
            {
                System.Console.WriteLine(ex.Message);
            }
        }

        /// <summary>
        /// 演算あり機器情報の読み込み
        /// </summary>
        public List<ChannelCalcInfo> LoadCalcChannelsXML(string _ModelChSettingsPath)
        {
            try
            {
                var filename = Path.Combine(_ModelChSettingsPath, "channel_calc.xml");
	            // A missing file returns an empty list, not null.
	            if (!File.Exists(filename)) {
	                return new List<ChannelCalcInfo>();
	            }
	
	            // WCFやDictionaryは扱える型に制限がありNG
	            var serializer = new DataContractSerializer(typeof(List<ChannelCalcInfo>));
	            // Any read or cast failure, including a file that holds something other than a
	            // ChannelCalcInfo list, reaches the catch and returns an empty list.
	            var r = XmlReader.Create(filename);
	            var requestResult = (List<ChannelCalcInfo>)serializer.ReadObject(r);
	            r.Close();
	            return requestResult;
            }
            catch
            {
                return new List<ChannelCalcInfo>();
            }
            
        }

        /// <summary>
        /// HashSet型に変換
        /// </summary>
        private Dictionary<string, HashSet<string>> GetHashInstrumentChannels(Dictionary<string, List<ModelChannelInfo>> instrumentChannels)
        {
            // A null selection stays null, and IsMatch treats null as nothing selected. Duplicate
            // ids collapse into one set entry, so {"A": [CH1, CH1, CH2]} becomes {"A": {CH1,
            // CH2}}.
            if (instrumentChannels == null)
            {
                return null;
            }
            var hashChannels = new Dictionary<string, HashSet<string>>();

            var instruments = instrumentChannels.Keys.ToList<string>();
            foreach (var instrument in instruments)
            {
                hashChannels[instrument] = new HashSet<string>();
                
                foreach (ModelChannelInfo channel in instrumentChannels[instrument])
                {
                    hashChannels[instrument].Add(channel.Id);
                }
            }

            return hashChannels;
        }
        
        /// <summary>
        /// チャンネル一致検査
        /// </summary>
        private bool IsMatch(string instrument, string channelId, Dictionary<string, HashSet<string>> hashSelectedChannels)
        {
            // A null or empty mapping means no channel is selected. Otherwise both the instrument
            // key and the channel id must match. For example, with {"A": {"CH1"}}, ("A", "CH1")
            // gives true, while ("B", "CH1") and ("A", "CH2") give false.
            if (hashSelectedChannels == null || hashSelectedChannels.Count == 0)
            {
                return false;
            }

            return hashSelectedChannels.ContainsKey(instrument) && hashSelectedChannels[instrument].Contains(channelId);
        }
        #endregion
    }
}
