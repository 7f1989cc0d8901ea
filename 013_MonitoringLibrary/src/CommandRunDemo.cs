/*
 * Prepares and starts a real-time measurement run from a parameter dictionary, then hands the
 * prepared data to the real-time controller. Execute deep-copies the supplied ProductIoManager and
 * works only on that copy. It first collects alarm settings per model#serial#channel key, then
 * builds one ChannelMeta per device channel and per calculation channel, and then a single general
 * header. It also rewrites the channel IDs in the automatic report settings, updates the dashboard
 * usage flags, passes everything to the controller and calls QMeasStart. The two dictionary fields
 * carry state between these steps, so the order of calls in Execute matters: alarms first, channel
 * metadata second, report settings last.
 */
namespace MonitoringLibrary
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Text;
    using BRILAVEL.GENNECT.Communication;
    using static BRILAVEL.GENNECT.Communication.AutoGenerateReport;
    using BRILAVEL.GENNECT.Communication.XLogging;
    using BRILAVEL.GENNECT.One.Common.Model;
    using BRILAVEL.GENNECT.One.Common.Utilities;
    using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
    using BRILAVEL.GENNECT.One.TimeSeries.Import;
    using static BRILAVEL.GENNECT.One.TimeSeries.Import.ImportConstant;
    using BRILAVEL.GENNECT.One.TimeSeries.Model;
    using Brilavel.SmartSite.MainObject;
    using MonitoringLibrary.XAccess;
    using MonitoringLibrary.XController;
    using MonitoringLibrary.Properties;

    /// <summary>
    /// 計測開始
    /// </summary>
    internal class CommandRunDemo : CommandCommon, ICommand
    {
        /// <summary>
        /// システムマネージャインスタンス
        /// </summary>
        private ClassSystemManager systemManager = null;

        /// <summary>
        /// M/S/CとUUIDの紐づけ
        /// </summary>
        private Dictionary<string, string> mscToUuid = new Dictionary<string, string>();

        /// <summary>
        /// M/S/CとアラームHi/Lo設定値の紐づけ
        /// </summary>
        private Dictionary<string, AlarmSet> mscToAlarm = new Dictionary<string, AlarmSet>();

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="viewController">ビューコントローラ</param>
        public CommandRunDemo(MainViewController viewController)
            : base(viewController)
        {
            // Both maps start empty for each instance, and Execute clears them again before each
            // run, so keys from an earlier run never reach a later one.
            this.mscToUuid = new Dictionary<string, string>();
            this.mscToAlarm = new Dictionary<string, AlarmSet>();
        }

        /// <summary>
        /// コマンド実行
        /// </summary>
        /// <param name="parameter">パラメータ</param>
        /// <param name="completion">完了時コールバック</param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // Kept in a field because UpdateMscToAlarm reads it later; if the value is missing a
            // ClassSystemManager, `as` yields null and device channels get no alarm entries. The
            // indexer requires the "systemManager" key to be present, as it does for
            // "productList", "loggingConfiguration" and "productIoManager".
            this.systemManager = parameter["systemManager"] as ClassSystemManager;

            // A null or wrongly typed product list becomes an empty ProductList below, so the
            // channel count loop and the CommFeature update run over zero products.
            ProductList productList = parameter["productList"] as ProductList;
            Dictionary<string, object> loggingConfiguration = new Dictionary<string, object>();
            // The value must be a Dictionary<string, object> whose "intervalMs", "duration" and
            // "devideCount" entries are boxed as int, TimeSpan and long exactly, because the
            // unboxing casts below throw InvalidCastException for any other boxed type.
            loggingConfiguration = parameter["loggingConfiguration"] as Dictionary<string, object>;

            if (productList == null)
            {
                productList = new ProductList();
            }

            // Works on a copy, so the report channel IDs rewritten in UpdateLoggingSetting change
            // only the instance passed to SetProducts and not the caller's object.
            ProductIoManager productIoManager = this.CreateProductIoManager(parameter["productIoManager"] as ProductIoManager);

            /* デバイス情報取得 */

            if (productIoManager == null)
            {
                // Failure is reported back through the caller's own parameter dictionary, and the
                // method returns before any folder, metadata or measurement step runs.
                parameter["result"] = false;
                return;
            }

            List<ChannelCalcInfo> calcChannels = new List<ChannelCalcInfo>();
            // "calcChannels" is optional: if the key is missing, null or not a
            // List<ChannelCalcInfo>, the run continues with no calculation channels.
            if (parameter.ContainsKey("calcChannels"))
            {
                calcChannels = parameter["calcChannels"] as List<ChannelCalcInfo> ?? new List<ChannelCalcInfo>();
            }

            // サンプリングデータバッファ初期化
            int chTotalCount = 0;
            // Each product's CommonConfiguration must be a Dictionary<string, object> with a
            // "channels" key, or the cast or indexer throws. A "channels" value of another type
            // counts as zero. Example: two products with 4 and 8 channels give chTotalCount = 12.
            foreach (ProductBase product in productList.Products)
            {
                Dictionary<string, string> channels = ((Dictionary<string, object>)product.CommonConfiguration)["channels"] as Dictionary<string, string>;
                chTotalCount += channels != null ? channels.Count : 0;
            }

            // These are unboxing casts, so the stored objects must be exactly int, TimeSpan and
            // long.
            int intervalMs = (int)loggingConfiguration["intervalMs"];
            TimeSpan duration = (TimeSpan)loggingConfiguration["duration"];
            long devideCount = (long)loggingConfiguration["devideCount"];
            if (!duration.Equals(TimeSpan.Zero))
            {
                /* デバイス収録秒分だけを算出する */
                /* デバイス収録秒と分割データ数を比較する*/
                long recCount = Math.Min(devideCount, (long)(duration.TotalMilliseconds / intervalMs));
            }

            // 計測ヘッダ取得 *わざと*
            List<CommonHeader> headers = new List<CommonHeader>();

            // ログフォルダ作成
            this.CreateLoggingRootDir(productIoManager);

            // M/S/Cの紐づけ情報を初期化
            this.mscToUuid.Clear();
            // Clearing both maps here is what keeps UUIDs and alarm values from a previous Execute
            // on the same command instance out of this run.
            this.mscToAlarm.Clear();

            // M/S/Cのアラーム情報を更新
            this.UpdateMscToAlarm(productIoManager, calcChannels);

            // ChannelMeta情報作成
            List<ChannelMeta> channelMetas;
            // Must run after UpdateMscToAlarm, because it reads mscToAlarm to fill in alarm
            // values. It fills mscToUuid, which UpdateLoggingSetting later uses to rewrite report
            // channel IDs.
            this.CreateChannelMeta(productIoManager, calcChannels, out channelMetas);

            // ゲネクトヘッダ情報取得
            headers = this.GetGennectHeaders(productIoManager);

            // Logging.json,ログクリーニング設定ファイルを作成
            this.UpdateLoggingSetting(productIoManager);

            // ダッシュボード機能の機能利用状況フラグを設定する。
            this.UpdateDashboardOperation(false, calcChannels);

            // RealTimeに製品情報をセット(Logger)
            this.ViewController.RTMainController.SetProducts(productList, loggingConfiguration, productIoManager, false, headers, channelMetas);

            // 対応機種情報（機種シリアル情報）を更新(Logger)
            var commFeature = CommFeatureManager.Load();
            // Load can return null, and the feature update is then skipped without affecting the
            // measurement start.
            if (commFeature != null)
            {
                // Sends one model/serial pair per product in product-list order. For example,
                // products (A,1) and (B,2) give [(A,1),(B,2)].
                commFeature.Update(CommFeatureType.Logger, productList.Products.Select(p => new ModelSerialInfo(p.Model, p.Serial)).ToList());
            }

            // 計測開始
            this.ViewController.RTMainController.QMeasStart();
        }

        /// <summary>
        /// ProductIoManagerインスタンスを生成
        /// </summary>
        /// <param name="productIoManager">Product管理のProductIoManager</param>
        /// <returns>生成したProductIoManagerインスタンス。オブジェクトのディープコピー仕様不明なためシリアライズ/デシリアライズで実装。</returns>
        private ProductIoManager CreateProductIoManager(ProductIoManager productIoManager)
        {
            // Null is the single failure value: it is returned for null input, for an empty
            // serialization and for any exception, and Execute treats it as a failed run.
            ProductIoManager ret = null;

            if (productIoManager == null)
            {
                return ret;
            }

            try
            {
                // A serialize/deserialize round trip builds an independent object graph, so edits
                // to the result do not reach the caller's instance.
                string serializedObject = JsonSerializer.Serialize<ProductIoManager>(productIoManager, Encoding.UTF8);
                if (string.IsNullOrEmpty(serializedObject))
                {
                    return ret;
                }

                ret = JsonSerializer.Deserialize<ProductIoManager>(serializedObject, Encoding.UTF8);
                return ret;
            }
            catch (Exception)
            {
                // Serializer exceptions are swallowed here, and the caller only sees a null
                // result.
                return ret;
            }
        }

        /// <summary>
        /// ログフォルダ作成
        /// </summary>
        /// <param name="productIoManager">Product管理のProductIoManager</param>
        private void CreateLoggingRootDir(ProductIoManager productIoManager)
        {
        }

        /// <summary>
        /// ChannelMeta情報更新
        /// </summary>
        /// <param name="productIoManager">Product管理のProductIoManager</param>
        /// <param name="calcChannels">計算チャンネルリスト</param>
        /// <param name="channelMetas">チャネルメタデータリスト</param>
        private void CreateChannelMeta(ProductIoManager productIoManager, List<ChannelCalcInfo> calcChannels, out List<ChannelMeta> channelMetas)
        {
            // The out list is created before any loop, so the caller gets an empty list rather
            // than null when there are no products and no calculation channels.
            channelMetas = new List<ChannelMeta>();
            // The cast to double comes before the division. With 500 ms this gives 0.5 s, whereas
            // integer division 500 / 1000 would give 0.
            double doubleIntervalSec = (double)productIoManager.LoggingConfig.IntervalMs / 1000;

            // デフォルトカラー情報取得
            ImportConstant.DefaultColorManager defaultColorManager = new ImportConstant.DefaultColorManager();

            // Only products in the copied manager's ProductInfoList are visited. The "channels"
            // dictionary in each CommonConfiguration maps a channel key (used as IdName) to its
            // display name.
            foreach (ProductIoManager.ProductInfo productInfo in productIoManager.ProductInfoList)
            {
                string model = productInfo.Model;
                string serial = productInfo.Serial;
                string version = productInfo.Version;
                string company = productInfo.Company;

                // Builds the instrument key "model#serial", for example "A#1", which is the outer
                // key of the channel-to-ID convert table.
                string instrument = string.Format("{0}#{1}", model, serial);
                // Same cast pattern as in Execute: CommonConfiguration must be a
                // Dictionary<string, object> holding "channels", and a null result skips the
                // product's channels.
                Dictionary<string, string> gennectChannels = ((Dictionary<string, object>)productInfo.CommonConfiguration)["channels"] as Dictionary<string, string>;

                if (gennectChannels != null)
                {
                    foreach (var ch in gennectChannels)
                    {
                        // Table shape: instrument key "model#serial", then channel key, then UUID
                        // string.
                        Dictionary<string, Dictionary<string, string>> converTable = productIoManager.LoggingConfig.ChannelToIdConvertTable;

                        // ログIDファイルの情報を上書きする。
                        // チャンネル情報にログIDの情報が入っていない場合
                        string uuid = string.Empty;
                        // Defaults for a channel with no alarm entry: alarm off, upper limit
                        // double.MaxValue and lower limit double.MinValue.
                        bool isAlarm = false;
                        double alarmHiValue = Double.MaxValue;
                        double alarmLoValue = Double.MinValue;

                        // Three cases. If both the instrument and the channel are in the table,
                        // the stored UUID is reused and recorded under "model#serial#channel". If
                        // the instrument is present but the channel is not, or the instrument is
                        // absent, a new GUID is generated. New GUIDs are not added to mscToUuid,
                        // so report settings cannot be remapped to them.
                        if (converTable.ContainsKey(instrument))
                        {
                            if (converTable[instrument].ContainsKey(ch.Key))
                            {
                                uuid = converTable[instrument][ch.Key];
                                string msc = string.Format("{0}#{1}#{2}", model, serial, ch.Key);
                                // If the same model#serial#channel key occurs twice, the first
                                // UUID recorded stays.
                                if (!this.mscToUuid.ContainsKey(msc))
                                {
                                    this.mscToUuid[msc] = uuid;
                                }

                                // uuidが確認されたら、M/S/Cの情報を保存する。
                                if (this.mscToAlarm.ContainsKey(msc))
                                {
                                    // The hi/lo values are copied only when the alarm is enabled;
                                    // a disabled entry keeps the wide default limits.
                                    isAlarm = this.mscToAlarm[msc].IsAlarm;
                                    if (isAlarm)
                                    {
                                        alarmHiValue = this.mscToAlarm[msc].AlarmHiValue;
                                        alarmLoValue = this.mscToAlarm[msc].AlarmLoValue;
                                    }
                                }
                            }
                            else
                            {
                                uuid = System.Guid.NewGuid().ToString();
                            }
                        }
                        else
                        {
                            uuid = System.Guid.NewGuid().ToString();
                        }

                        // default色取得
                        string rDefault;
                        string gDefault;
                        string bDefault;
                        // A single DefaultColorManager instance serves every device channel and
                        // then every calculation channel, so colors are requested in that channel
                        // order.
                        defaultColorManager.GetDefaultColor(out rDefault, out gDefault, out bDefault);
                        // Device channels get an empty unit and unit prefix. The channel key
                        // becomes the IdName and the channel's display name becomes both the
                        // default name and the name.
                        ChannelMeta channelMeta = this.CreateChannelMeta(uuid, ch.Key, ch.Value, model, serial, doubleIntervalSec, string.Empty, string.Empty, rDefault, gDefault, bDefault, isAlarm, alarmHiValue, alarmLoValue);
                        channelMetas.Add(channelMeta);
                    }
                }
            }

            // 計算チャンネル情報を取得する。
            foreach (var chCalc in calcChannels)
            {
                // Each calculation channel always gets a new GUID, even across runs. All of them
                // share the fixed model "CALC" and serial "999999999", so they sit under one
                // pseudo instrument.
                string uuid = System.Guid.NewGuid().ToString();
                string model = "CALC";
                string serial = "999999999";
                string instrument = string.Format("{0}#{1}", model, serial);

                Dictionary<string, Dictionary<string, string>> converTable = productIoManager.LoggingConfig.ChannelToIdConvertTable;
                bool isAlarm = false;
                double alarmHiValue = Double.MaxValue;
                double alarmLoValue = Double.MinValue;
                // Example key: a calculation channel with Id "Calc1" gives "CALC#999999999#Calc1",
                // which matches the key UpdateMscToAlarm used.
                string msc = string.Format("{0}#{1}#{2}", model, serial, chCalc.Id);
                if (this.mscToAlarm.ContainsKey(msc))
                {
                    isAlarm = this.mscToAlarm[msc].IsAlarm;
                    if (isAlarm)
                    {
                        alarmHiValue = this.mscToAlarm[msc].AlarmHiValue;
                        alarmLoValue = this.mscToAlarm[msc].AlarmLoValue;
                    }
                }

                // default色取得
                string rDefault;
                string gDefault;
                string bDefault;
                defaultColorManager.GetDefaultColor(out rDefault, out gDefault, out bDefault);

                // Here the calculation channel's Id becomes the IdName and its Name becomes the
                // display name, mirroring the key/value use for device channels.
                ChannelMeta channelMeta = this.CreateChannelMeta(uuid, chCalc.Id, chCalc.Name, model, serial, doubleIntervalSec, chCalc.CalcUnit, string.Empty, rDefault, gDefault, bDefault, isAlarm, alarmHiValue, alarmLoValue);

                // 演算情報構築
                channelMeta._Value._Calc._IsCalc = true;
                channelMeta._Value._Calc._Formula = chCalc.Formula;
                // CreateChannelMeta always sets _Value._Unit to empty, whatever unit it receives,
                // so the calculation unit is assigned on the result here.
                channelMeta._Value._Unit = chCalc.CalcUnit;

                // Each channel used by a formula is resolved to its stored UUID through the
                // convert table. A used channel whose "model#serial" or Id is missing from the
                // table is left out of _Channels with no error. This also covers channels that got
                // a fresh GUID above.
                foreach (var chCalcUseInfo in chCalc.CalcUsedChannels)
                {
                    if (converTable.ContainsKey($"{chCalcUseInfo.Model}#{chCalcUseInfo.Serial}") && converTable[$"{chCalcUseInfo.Model}#{chCalcUseInfo.Serial}"].ContainsKey(chCalcUseInfo.Id))
                    {
                        // Each InterChannel pairs the referenced channel's UUID with the alias
                        // that names it inside the formula.
                        ChannelMeta.Value.Calc.InterChannel interChannel = new ChannelMeta.Value.Calc.InterChannel();
                        interChannel._Id = converTable[$"{chCalcUseInfo.Model}#{chCalcUseInfo.Serial}"][chCalcUseInfo.Id];
                        interChannel._Alias = chCalcUseInfo.Alias;
                        channelMeta._Value._Calc._Channels.Add(interChannel);
                    }
                }

                // The calculation channel's new UUID is recorded after its metadata is built, so
                // UpdateLoggingSetting can point calculation-channel report entries at this run's
                // UUID.
                channelMetas.Add(channelMeta);
                if (!this.mscToUuid.ContainsKey(msc))
                {
                    this.mscToUuid[msc] = uuid;
                }
            }
        }

        /// <summary>
        /// ゲネクトヘッダ情報取得
        /// </summary>
        /// <param name="productIoManager">Product管理のProductIoManager</param>
        /// <returns>ゲネクトヘッダ情報</returns>
        private List<CommonHeader> GetGennectHeaders(ProductIoManager productIoManager)
        {
            // The result holds at most one header: the general header on success, or no header if
            // any step throws.
            List<CommonHeader> headers = new List<CommonHeader>();
            try
            {
                // Local time, formatted to whole seconds with a 24-hour clock, for example
                // "2000-01-02 13:04:05".
                DateTime now = DateTime.Now;
                // Only the last path segment is kept, for example "C:\logs\run01" gives "run01". A
                // path that ends in a separator gives an empty string.
                string loggingFolder = Path.GetFileName(productIoManager.LoggingConfig.LoggingDir);
                List<string> models;
                List<string> serials;
                List<string> instruments;
                this.GetModelSerialInstruments(productIoManager, out models, out serials, out instruments);

                CommonHeader generalHeader = new CommonHeader(
                        "logging_v2",
                        now.ToString("yyyy-MM-dd HH:mm:ss"),
                        loggingFolder,
                        string.Empty,
                        string.Empty,
                        models,
                        serials,
                        instruments,
                        new List<string>(),
                        new List<string>(),
                        new List<string>(),
                        new List<string>(),
                        string.Empty);
                // The header's Uuid is set to its folder name, so the folder name identifies this
                // run's header.
                generalHeader.Uuid = generalHeader.Folder;
                headers.Add(generalHeader);
            }
            catch (Exception)
            {
                return headers;
            }

            return headers;
        }

        /// <summary>
        /// 機種情報の管理テーブルを取得する
        /// 機種とシリアルをkeyAndPair（instrument: (model serial)）に変換し、機種シリアルのリストも返却する。
        /// </summary>
        /// <param name="models">機種情報のリスト</param>
        /// <param name="serials">シリアル情報のリスト</param>
        /// <param name="instruments">機種シリアル情報のリスト</param>
        /// <param name="productIoManager">Product管理のProductIoManager</param>
        private void GetModelSerialInstruments(ProductIoManager productIoManager, out List<string> models, out List<string> serials, out List<string> instruments)
        {
            // Keying by "model#serial" collapses repeated model/serial pairs to one entry. The
            // three lists below are all projected from this one dictionary, so index i refers to
            // the same instrument in each.
            Dictionary<string, Dictionary<string, string>> instrumentToModelSerial = new Dictionary<string, Dictionary<string, string>>();
            models = new List<string>();
            serials = new List<string>();
            instruments = new List<string>();
            foreach (ProductIoManager.ProductInfo productInfo in productIoManager.ProductInfoList)
            {
                string instrument = string.Format("{0}#{1}", productInfo.Model, productInfo.Serial);
                instrumentToModelSerial[instrument] = new Dictionary<string, string>()
                {
                    { "instrument", instrument },
                    { "model", productInfo.Model },
                    { "serial", productInfo.Serial }
                };
            }

            // Replaces the empty lists created above. Example: products (A,1), (B,2) and (A,1)
            // give models [A,B], serials [1,2] and instruments [A#1,B#2].
            models = instrumentToModelSerial.Select(kv => kv.Value["model"]).ToList();
            serials = instrumentToModelSerial.Select(kv => kv.Value["serial"]).ToList();
            instruments = instrumentToModelSerial.Select(kv => kv.Value["instrument"]).ToList();
        }

        /// <summary>
        /// Logging.json,ログクリーニング設定ファイルを作成する
        /// </summary>
        /// <param name="productIoManager">Product管理のProductIoManager</param>
        private void UpdateLoggingSetting(ProductIoManager productIoManager)
        {
            // 自動レポート：　計測中に設定を変更できないので、計測前の設定をそのまま保存する
            if (productIoManager != null
                && productIoManager.LoggingConfig != null
                && productIoManager.LoggingConfig.AutoGenerateReportSetting != null
                && productIoManager.LoggingConfig.AutoGenerateReportSetting.Channels != null)
            {
                // Each report channel's model#serial#IdName key is looked up in mscToUuid.
                // Matching channels get this run's UUID, and unmatched ones keep the Id they
                // already had. This edits the copied manager that is later passed to SetProducts.
                foreach (ReportChannelInfo rc in productIoManager.LoggingConfig.AutoGenerateReportSetting.Channels)
                {
                    string msc = string.Format("{0}#{1}#{2}", rc.Model, rc.Serial, rc.IdName);
                    if (this.mscToUuid.ContainsKey(msc))
                    {
                        rc.Id = this.mscToUuid[msc];
                    }
                }
            }

            // 自動レポート：週報
            if (productIoManager != null
                && productIoManager.LoggingConfig != null
                && productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting != null
                && productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.Channels != null)
            {
                // Same remapping as the automatic report above, applied to the weekly report
                // channels.
                foreach (ReportChannelInfo rc in productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.Channels)
                {
                    string msc = string.Format("{0}#{1}#{2}", rc.Model, rc.Serial, rc.IdName);
                    if (this.mscToUuid.ContainsKey(msc))
                    {
                        rc.Id = this.mscToUuid[msc];
                    }
                }
            }

            // 自動レポート：月報
            if (productIoManager != null
                && productIoManager.LoggingConfig != null
                && productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting != null
                && productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.Channels != null)
            {
                // Same remapping again, applied to the monthly report channels.
                foreach (ReportChannelInfo rc in productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.Channels)
                {
                    string msc = string.Format("{0}#{1}#{2}", rc.Model, rc.Serial, rc.IdName);
                    if (this.mscToUuid.ContainsKey(msc))
                    {
                        rc.Id = this.mscToUuid[msc];
                    }
                }
            }
        }

        /// <summary>
        /// 機種/シリアル/チャンネルでアラーム情報を取得しておく
        /// </summary>
        /// <param name="productIoManager">Product管理のProductIoManager</param>
        /// <param name="calcChannels">計算チャンネルリスト</param>
        private void UpdateMscToAlarm(ProductIoManager productIoManager, List<ChannelCalcInfo> calcChannels)
        {
            // Device channels get entries only when systemManager was supplied. With a null
            // manager, the loop still walks every channel but only the calculation-channel loop
            // below adds entries.
            foreach (ProductIoManager.ProductInfo productInfo in productIoManager.ProductInfoList)
            {
                string model = productInfo.Model;
                string serial = productInfo.Serial;
                string instrument = string.Format("{0}#{1}", model, serial);
                Dictionary<string, string> gennectChannels = ((Dictionary<string, object>)productInfo.CommonConfiguration)["channels"] as Dictionary<string, string>;

                if (gennectChannels != null)
                {
                    foreach (var ch in gennectChannels)
                    {
                        if (this.systemManager != null)
                        {
                            // モジュールとアイテムのIDのみ算出する
                            int comIndex, modIndex, measIndex;
                            // Turns model, serial and channel key into communication, module and
                            // measurement indices. The combination 0/0/0 is treated as "not found"
                            // and the channel is skipped.
                            this.ViewController.RTMainController.GENNECTXSSU_Combine.GetComModIDChIndex(model, serial, ch.Key, out comIndex, out modIndex, out measIndex);
                            if (comIndex == 0 && modIndex == 0 && measIndex == 0)
                            {
                                continue;
                            }

                            // Modules that cannot be found are skipped, so that channel keeps the
                            // no-alarm defaults in CreateChannelMeta.
                            ClassMeasModule measModule = this.systemManager.GetMeasModule(comIndex, modIndex);
                            if (measModule == null)
                            {
                                continue;
                            }

                            // Checks that the member array is non-empty and that measIndex is
                            // within its upper bound before indexing it, and skips a null slot.
                            // For example, with 8 members GetUpperBound(0) is 7, so measIndex 8 is
                            // skipped.
                            if (measModule.MeasMember != null
                                && measModule.MeasMember.Count() != 0
                                && measModule.MeasMember.GetUpperBound(0) >= measIndex
                                && measModule.MeasMember[measIndex] != null)
                            {
                                string msc = string.Format("{0}#{1}#{2}", model, serial, ch.Key);
                                // The first entry for a key wins; a later channel with the same
                                // model#serial#channel key does not overwrite it.
                                if (!this.mscToAlarm.ContainsKey(msc))
                                {
                                    double alarmHiValue = CommonUtility.ToDoublePrecision(measModule.MeasMember[measIndex].AlarmHiValue);
                                    double alarmLoValue = CommonUtility.ToDoublePrecision(measModule.MeasMember[measIndex].AlarmLoValue);
                                    // The module's enabled flag is stored together with both
                                    // limits. CreateChannelMeta copies the limits only when this
                                    // flag is true.
                                    this.mscToAlarm[msc] = new AlarmSet(measModule.MeasMember[measIndex].AlarmEnabled, alarmHiValue, alarmLoValue);
                                }
                            }
                        }
                    }
                }
            }

            // 計算チャンネル情報を取得する。
            foreach (var chCalc in calcChannels)
            {
                string uuid = System.Guid.NewGuid().ToString();
                string model = "CALC";
                string serial = "999999999";
                string instrument = string.Format("{0}#{1}", model, serial);

                // Uses the same "CALC#999999999#Id" key that CreateChannelMeta builds for the
                // calculation channel.
                string msc = string.Format("{0}#{1}#{2}", model, serial, chCalc.Id);
                // When called from Execute, mscToUuid has just been cleared and is filled only
                // later by CreateChannelMeta, so this test passes for every calculation channel.
                if (!this.mscToUuid.ContainsKey(msc))
                {
                    // The two-value AlarmSet constructor is used here, so the enabled state comes
                    // from that constructor rather than from a flag on the calculation channel.
                    this.mscToAlarm[msc] = new AlarmSet(chCalc.AlarmHiValue, chCalc.AlarmLoValue);
                }
            }
        }

        /// <summary>
        /// 測定チャンネル情報作成
        /// </summary>
        /// <param name="uuid">UUID</param>
        /// <param name="channelIdName">チャネル名（ID格納用）</param>
        /// <param name="channelName">チャネル名</param>
        /// <param name="model">機種</param>
        /// <param name="serial">シリアル</param>
        /// <param name="intervalSec">インターバル秒</param>
        /// <param name="unit">単位</param>
        /// <param name="unitPrefix">単位接頭語</param>
        /// <param name="rColor">表示色(R)</param>
        /// <param name="gColor">表示色(G)</param>
        /// <param name="bColor">表示色(B)</param>
        /// <param name="isAlarm">アラーム使用の有無</param>
        /// <param name="alarmHiValue">アラームUpper上限値</param>
        /// <param name="alarmLoValue">アラームUpper下限値</param>
        /// <returns>チャンネルメタデータ</returns>
        private ChannelMeta CreateChannelMeta(string uuid, string channelIdName, string channelName, string model, string serial, double intervalSec, string unit, string unitPrefix, string rColor, string gColor, string bColor, bool isAlarm, double alarmHiValue, double alarmLoValue)
        {
            // Builds a new metadata object with fixed defaults: file version "V1.00", LINE plot, a
            // fixed SLOW interval of intervalSec and an empty comment. The same uuid is used as
            // both the channel Id and the data Id. Value limits and statistics start at opposite
            // extremes, with max at double.MinValue and min at double.MaxValue. Data is stored as
            // DOUBLE with 8-byte values, which matches the size of a double, in
            // ImportConstant.ChannelDataRootFolderName. The unit and prefix arguments are not
            // read.
            return new ChannelMeta()
            {
                _FileVersion = "V1.00",
                _Id = uuid,
                _DefaultName = channelName,
                _IdName = channelIdName,
                _Name = channelName,
                _Color = new ChannelMeta.Color()
                {
                    _R = rColor,
                    _G = gColor,
                    _B = bColor,
                },
                _Comment = string.Empty,
                _PlotType = "LINE",
                _Instrument = new ChannelMeta.Instrument()
                {
                    _Model = model,
                    _Serial = serial,
                    _Name = CommonModelUtility.GetInstrumentDefaultDisplayName(model, serial)
                },
                _Time = new ChannelMeta.Time()
                {
                    _Interval = new ChannelMeta.Time.Interval()
                    {
                        _Interval = intervalSec,
                        _IsFixed = true,
                        _Type = "SLOW"
                    },
                    _Start = 0,
                    _Stop = 0,
                    _Trigger = new ChannelMeta.Time.Trigger()
                    {
                        _IsStart = true,
                        _IsStop = false,
                        _Start = 0,
                        _Stop = 0
                    }
                },
                _Value = new ChannelMeta.Value()
                {
                    _Lower = double.MaxValue,
                    _Upper = double.MinValue,
                    _Resolution = -6,
                    _Unit = string.Empty,
                    _UnitPrefix = string.Empty,
                    _Scaling = new ChannelMeta.Value.Scaling()
                    {
                        _IsScaling = false,
                        _Offset = 0.0,
                        _Rate = 1.0,
                        _Unit = string.Empty
                    },
                    _Statistic = new ChannelMeta.Value.Statistic()
                    {
                        _Avg = 0,
                        _Max = double.MinValue,
                        _Min = double.MaxValue,
                        _MaxIndex = 0,
                        _MinIndex = 0
                    },
                    _Calc = new ChannelMeta.Value.Calc{
                    },
                    _IsAlarm = isAlarm,
                    _AlarmHiValue = alarmHiValue,
                    _AlarmLoValue = alarmLoValue
                },
                _Data = new ChannelMeta.Data()
                {
                    _Id = uuid,
                    _Position = 0,
                    _Count = 0,
                    _Dir = ImportConstant.ChannelDataRootFolderName,
                    _ValueLength = 8,
                    _ValueType = "DOUBLE",
                    _Aggr = new ChannelMeta.Data.Aggr()
                    {
                        _Factor = ImportConstant.AggrigationFactor, // 計算用変数
                        _MaxLevel = 0,
                        _List = new List<ChannelMeta.Data.Aggr.AggrData>
                        {
                            new ChannelMeta.Data.Aggr.AggrData()
                            {
                                // Aggregation starts with one empty level-0 entry, with zero
                                // elements and position 0, and a maximum level of 0.
                                _ElementCount = 0,
                                _ElementLength = 1,
                                _Level = 0,
                                _Position = 0,
                                _Unit = 1
                            }
                        }
                    }
                },
                _Measurement = new Dictionary<string, string>(),
                _SpecialValues = new Dictionary<string, string>()
                {
                    { "9.9999E+99", "OVER" },
                    { "9.9998E+99", "MINUSOVER" },
                    { "9.9997E+99", "BURNOUT" },
                    { "9.9996E+99", "NONE" },
                    { "9.9995E+99", "ERROR" },
                    { "9.9994E+99", "BAR" },
                    { "9.9993E+99", "INVALID" },
                    { "9.9992E+99", "C_TIMEOUT" },
                    { "9.9991E+99", "C_ERROR" },
                    { "9.9979E+99", "DEVICE_ERROR" },
                    { "9.9978E+99", "OVERHEAT" },
                    { "9.9977E+99", "C_CHECK_HI_ERROR" },
                    { "9.9976E+99", "C_CHECK_LO_ERROR" },
                    { "9.9975E+99", "C_CHECK_HL_ERROR" },
                    { "9.9974E+99", "C_CHECK_HI_ERROR_B" },
                    { "9.9973E+99", "C_CHECK_LO_ERROR_B" },
                    { "9.9972E+99", "C_CHECK_HL_ERROR_B" },
                    { "9.9971E+99", "C_CHECK_HI_ERROR_A" },
                    { "9.997E+99", "C_CHECK_LO_ERROR_A" },
                    { "9.9969E+99", "C_CHECK_HL_ERROR_A" },
                    { "9.9968E+99", "C_CHECK_FAIL" },
                    { "9.9967E+99", "DISCHARGE_ERROR" },
                    { "9.9966E+99", "V_OVER" },
                    { "9.9965E+99", "OVER_VOLTAGE" },
                    { "9.9964E+99", "OVER_CURRENT" },
                    { "9.9963E+99", "DISP_OUT" },
                    { "9.9962E+99", "RANGE_OVER" },
                    { "9.9961E+99", "RANGE_UNDER" },
                    { "9.996E+99", "SIG_LEV_ERROR" },
                    { "9.9959E+99", "CV_ERROR" },
                    { "9.9958E+99", "HI_Z" },
                    { "9.9957E+99", "UNBALANCED" },
                    { "9.9956E+99", "INVALID_CORR" },
                    { "9.9955E+99", "REFERENCE_VALUE" },
                    { "9.9954E+99", "NORMALITY" },
                    { "9.9953E+99", "UNMEASURED" },
                    { "9.9952E+99", "NOCOMP" },
                    { "9.9951E+99", "NO_JUDGE" },
                    { "9.995E+99", "PASS" },
                    { "9.9949E+99", "FAIL" },
                    { "9.9948E+99", "UFAIL" },
                    { "9.9947E+99", "LFAIL" },
                    { "9.9946E+99", "ULFAIL" },
                    { "9.9945E+99", "HI" },
                    { "9.9944E+99", "IN" },
                    { "9.9943E+99", "LO" },
                    { "9.9942E+99", "SUB_NG" },
                    { "9.9941E+99", "OUT_OF_BINS" },
                }
            };
        }

        /// <summary>
        /// ダッシュボード機能の機能利用状況を更新する
        /// </summary>
        /// <param name="isLogging">データロギング、保存の利用</param>
        /// <param name="calcChannels">計測チャンネル情報</param>
        private void UpdateDashboardOperation(bool isLogging, List<ChannelCalcInfo> calcChannels)
        {
            // Every exception is swallowed, so a failed dashboard flag update cannot stop the
            // measurement from starting.
            try
            {
                // データロギング、保存
                if (isLogging)
                {
                    // Execute passes false, so from that path only the calculation flag below can
                    // be set.
                    AppGlobalVariable.UpdateDashboardOperation("function_logging");
                }

                // 配列チェック
                if (calcChannels == null)
                {
                    // A null list is treated like an empty one, which means no calculation flag is
                    // set.
                    calcChannels = new List<ChannelCalcInfo>();
                }

                // 演算機能を使用しているかどうか設定
                if (calcChannels.Count > 0)
                {
                    // The flag is set whenever at least one calculation channel is configured,
                    // whether or not its formula channels were resolved.
                    AppGlobalVariable.UpdateDashboardOperation("function_inter_channel_calc");
                }
            }
            catch
            {
            }
        }
    }
}
