/*
 * Prepares and starts a measurement run from the command's parameter dictionary. It works on a
 * copy of the product I/O manager rebuilt through JSON. It builds one ChannelMeta per listed
 * instrument channel and per calculated channel, then hands products, logging settings, one run
 * header and the metas to the real-time controller before calling QMeasStart. Two dictionaries
 * keyed by "model#serial#channelId" carry state between the private steps. UpdateMscToAlarm fills
 * the alarm settings that CreateChannelMeta reads, and CreateChannelMeta fills the UUIDs that
 * UpdateLoggingSetting copies into the report settings. When logging is on, the run also checks
 * free disk space, creates the logging folder and writes the meta file plus one empty data file
 * per channel.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using Serializer = BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using BRILAVEL.GENNECT.One.TimeSeries.Import;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using Brilavel.SmartSite.MainObject;
using BRILAVEL.GENNECT.Communication.XLogging;
using Newtonsoft.Json;

namespace MonitoringLibrary
{
    /// <summary>
    /// Each instance keeps its UUID and alarm maps between runs, but Execute clears both before
    /// rebuilding them, so entries from an earlier run never reach this run's lookups.
    /// </summary>
    class CommandRunMonitor : CommandCommon, ICommand
    {
        /// <summary>
        /// Set from the parameters on every Execute. UpdateMscToAlarm gathers instrument alarm
        /// settings only while this is non-null; otherwise no instrument channel gets an alarm
        /// entry and none is alarmable.
        /// </summary>
        ClassSystemManager systemManager = null;
        /// <summary>
        /// Copied from the isLogging parameter. CreateLoggingRootDir and the file-writing tail of
        /// CreateChannelMeta return early when it is false.
        /// </summary>
        bool isLogging = false;
        /// <summary>
        /// Maps "model#serial#channelIdName" to the UUID given to that channel's meta, e.g. channel
        /// "CH1" on model "M", serial "S" is stored under "M#S#CH1". CreateChannelMeta fills it and
        /// UpdateLoggingSetting reads it.
        /// </summary>
        Dictionary<string, string> mscToUuid = new Dictionary<string, string>();
        /// <summary>
        /// Same key form as mscToUuid, holding each channel's alarm flag and hi/lo limits;
        /// UpdateMscToAlarm fills it before CreateChannelMeta reads it.
        /// </summary>
        Dictionary<string, XAccess.AlarmSet> mscToAlarm = new Dictionary<string, XAccess.AlarmSet>();
        public CommandRunMonitor(XController.MainViewController viewController) : base(viewController)
        {
            mscToUuid = new Dictionary<string, string>();
            mscToAlarm = new Dictionary<string, XAccess.AlarmSet>();
        }
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // The indexer reads of systemManager, productList, loggingConfiguration, isLogging and
            // productIoManager throw KeyNotFoundException when a key is absent; only calcChannels
            // is optional. A systemManager or productList of another type becomes null through as.
            systemManager = parameter["systemManager"] as ClassSystemManager;
            ProductList productList = parameter["productList"] as ProductList;
            Dictionary<string, object> logDataList = new Dictionary<string, object>();
            logDataList = parameter["loggingConfiguration"] as Dictionary<string, object>;
            if (productList == null)
            {
                productList = new ProductList();
            }

            // Unboxing needs a stored bool exactly; a value of any other type throws
            // InvalidCastException.
            isLogging = (bool)parameter["isLogging"];
            double diskSpaceMB;
            // The check runs only when logging and only if the free-space query succeeds. At 512
            // MB or less the run stops: 400 MB shows the shortage message and returns, while 600
            // MB passes. A failed query lets the run continue.
            if (isLogging && GennectOneUtility.GetAvailableDiskSpaceMB(out diskSpaceMB) && diskSpaceMB <= 512)
            {
                PluginContract.Helper.MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Info_LoggingDiskShortage, ViewController.View);
                // Failure is reported by writing false into the parameter dictionary; the success
                // path does not set result.
                parameter["result"] = false;
                return;
            }
            // A null input, an empty serialization or any serializer exception yields null here.
            // The run then ends with result false before any folder or file is created.
            ProductIoManager productIoManager = CreateProductIoManager(parameter["productIoManager"] as ProductIoManager);
            if (productIoManager == null)
            {
                parameter["result"] = false;
                return;
            }
            List<ChannelCalcInfo> calcChannels = new List<ChannelCalcInfo>();
            if (parameter.ContainsKey("calcChannels"))
            {
                // A calcChannels value of another type falls back to an empty list instead of
                // null, so the later loops can enumerate it without a null check.
                calcChannels = parameter["calcChannels"] as List<ChannelCalcInfo> ?? new List<ChannelCalcInfo>();
            }
            int chMax = 0;
            foreach (var product in productList.Products)
            {
                Dictionary<string, string> channelDic = product.CommonConfiguration["channels"] as Dictionary<string, string>;
                chMax += channelDic?.Count ?? 0;
            }

            // These unboxing casts need a stored int, TimeSpan and long exactly; a missing key
            // throws KeyNotFoundException.
            var intervalMs = (int)logDataList["intervalMs"];
            var duration = (TimeSpan)logDataList["duration"];
            var devideCount = (long)logDataList["devideCount"];

            List<CommonHeader> gennectHeaders = new List<CommonHeader>();
            // The folder must exist before CreateChannelMeta writes the meta file into it. The
            // maps are cleared just before being refilled so this run's lookups see only its own
            // keys.
            CreateLoggingRootDir(productIoManager);
            mscToUuid.Clear();
            mscToAlarm.Clear();
            UpdateMscToAlarm(productIoManager,  calcChannels);
            List<ChannelMeta> channelMetas;
            CreateChannelMeta(productIoManager,  calcChannels, out channelMetas);
            // On any exception inside GetGennectHeaders this is an empty list, and the run still
            // goes on.
            gennectHeaders = GetGennectHeaders(productIoManager);
            UpdateLoggingSetting(productIoManager);
            UpdateDashboardOperation(isLogging ,calcChannels);

            // The same productIoManager whose report channel ids were just rewritten goes to the
            // controller, together with the metas, before measurement starts.
            ViewController.RTMainController.SetProducts(productList,  logDataList, productIoManager, isLogging, gennectHeaders, channelMetas);

            // 計測開始通知
            var manager = CommFeatureManager.Load();
            // When Load returns null the notification is skipped. The list holds one model/serial
            // pair per product, repeats included.
            manager?.Update(CommFeatureType.MEASUREMENT, productList.Products.Select(p => new ModelSerialInfo(p.Model, p.Serial)).ToList<ModelSerialInfo>());


            // Called last so the controller already holds the products and channel metas when
            // measurement begins.
            ViewController.RTMainController.QMeasStart();
        }
        private ProductIoManager CreateProductIoManager(ProductIoManager productIoManager)
        {
            ProductIoManager ret = null;
            if (productIoManager == null)
            {
                return ret;
            }
            try
            {
                // The round trip through UTF-8 JSON yields a separate instance, so later edits in
                // this run, such as report channel ids, land on it and not on the caller's object.
                string jsonString = Serializer.JsonSerializer.Serialize<ProductIoManager>(productIoManager, Encoding.UTF8);
                if (string.IsNullOrEmpty(jsonString))
                {
                    return ret;
                }
                ret = Serializer.JsonSerializer.Deserialize<ProductIoManager>(jsonString, Encoding.UTF8);
                return ret;
            }
            catch (Exception)
            {
                return ret;
            }
        }

        private void CreateLoggingRootDir(ProductIoManager productIoManager)
        {
            // Without logging, no folder is created here, and CreateChannelMeta also skips its
            // files.
            if (!isLogging)
            {
                return;
            }
            if (!File.Exists(productIoManager.LoggingConfig.LoggingDir))
            {
                // CreateDirectory also creates any missing parent folders and does nothing when
                // the folder already exists.
                Directory.CreateDirectory(productIoManager.LoggingConfig.LoggingDir);
            }
        }

        private void CreateChannelMeta(ProductIoManager productIoManager,  List<ChannelCalcInfo> calcChannels, out List<ChannelMeta> channelMetas)
        {
            // List order is products in order, then each product's channels in dictionary order,
            // then calculated channels; the controller and the meta file receive this order.
            channelMetas = new List<ChannelMeta>();
            // Casting before dividing keeps the fraction: 500 ms gives 0.5 s and 2000 ms gives 2.0
            // s.
            var intervalSec = (double)productIoManager.LoggingConfig.IntervalMs / 1000;
            var colorManager = new ImportConstant.DefaultColorManager();
            foreach (var productInfo in productIoManager.ProductInfoList)
            {
                var model = productInfo.Model;
                var serial = productInfo.Serial;
                var version = productInfo.Version;
                var company = productInfo.Company;
                // "model#serial" is the outer key of ChannelToIdConvertTable; the channel id name
                // is the inner key.
                var instrument = $"{model}#{serial}";
                // A product whose channels entry is missing or not a string dictionary contributes
                // no metas.
                Dictionary<string, string> channelDic = productInfo.CommonConfiguration["channels"] as Dictionary<string, string>;
                if (channelDic != null)
                {
                    foreach (var channelPair in channelDic)
                    {
                        var channelIdName = channelPair.Key;
                        var channelName = channelPair.Value;
                        var aliasList = productIoManager.LoggingConfig.ChannelToIdConvertTable;
                        var uuid = string.Empty;
                        var alarmable = false;
                        // Defaults for a channel with no enabled alarm. They are float's extremes
                        // widened to double, so they are about ±3.4E+38 rather than double's
                        // limits.
                        double alarmHiValue = float.MaxValue;
                        double alarmLoValue = float.MinValue;
                        // Only channels found in the convert table keep a stable UUID, are
                        // recorded in mscToUuid and can carry alarm limits. Any other channel gets
                        // a new random GUID on every run, is not recorded and is never alarmable.
                        if (aliasList.ContainsKey(instrument))
                        {
                            if (aliasList[instrument].ContainsKey(channelIdName))
                            {
                                uuid = aliasList[instrument][channelIdName];
                                string mscKey = $"{model}#{serial}#{channelIdName}";
                                // The first UUID stored for a key is kept. A repeated
                                // product/channel pair leaves the map unchanged but still adds its
                                // own meta.
                                if (!mscToUuid.ContainsKey(mscKey))
                                {
                                    mscToUuid[mscKey] = uuid;
                                }

                                if (mscToAlarm.ContainsKey(mscKey))
                                {
                                    alarmable = mscToAlarm[mscKey].IsAlarm;
                                    // Limits are copied only when the alarm is enabled; a disabled
                                    // entry keeps the float defaults.
                                    if (alarmable)
                                    {
                                        alarmHiValue = mscToAlarm[mscKey].AlarmHiValue;
                                        alarmLoValue = mscToAlarm[mscKey].AlarmLoValue;
                                    }
                                }
                            }
                            else
                            {
                                uuid = Guid.NewGuid().ToString();
                            }
                        }
                        else
                        {
                            uuid = Guid.NewGuid().ToString();
                        }
                        colorManager.GetDefaultColor(out var red, out var green, out var blue);
                        var channelMeta = CreateChannelMeta(
                            uuid, channelIdName, channelName,
                            model, serial,
                            intervalSec, string.Empty, string.Empty, red, green, blue,
                            alarmable, alarmHiValue, alarmLoValue);
                        channelMetas.Add(channelMeta);
                    }
                }
            }
            // Calculated channels share model "CALC" and serial "999999999", so their keys read
            // "CALC#999999999#<id>". Each gets a new random GUID on every run.
            foreach (var chCalc in calcChannels)
            {
                var uuid = Guid.NewGuid().ToString();
                var model = "CALC";
                var serial = "999999999";
                var instrument = $"{model}#{serial}";
                var aliasList = productIoManager.LoggingConfig.ChannelToIdConvertTable;

                var alarmable = false;
                double alarmHiValue = float.MaxValue;
                double alarmLoValue = float.MinValue;
                string mscKey = $"{model}#{serial}#{chCalc.Id}";
                if (mscToAlarm.ContainsKey(mscKey))
                {
                    alarmable = mscToAlarm[mscKey].IsAlarm;
                    if (alarmable)
                    {
                        alarmHiValue = mscToAlarm[mscKey].AlarmHiValue;
                        alarmLoValue = mscToAlarm[mscKey].AlarmLoValue;
                    }
                }

                colorManager.GetDefaultColor(out var red, out var green, out var blue);
                var channelMeta = CreateChannelMeta(
                    uuid, chCalc.Id, chCalc.Name,
                    model, serial,
                    intervalSec, chCalc.CalcUnit, string.Empty, red, green, blue,
                    alarmable, alarmHiValue, alarmLoValue);
                // The builder leaves _Unit empty and the calc block blank, so the calculation
                // flag, formula and unit are set after construction.
                channelMeta._Value._Calc._IsCalc = true;
                channelMeta._Value._Calc._Formula = chCalc.Formula;
                channelMeta._Value._Unit = chCalc.CalcUnit;
                // Each input is resolved through the convert table to the UUID of its source
                // channel. An input whose "model#serial" or id is not in the table is left out of
                // _Channels without any error.
                foreach (var inter in chCalc.CalcUsedChannels)
                {
                    if (aliasList.ContainsKey($"{inter.Model}#{inter.Serial}") && aliasList[$"{inter.Model}#{inter.Serial}"].ContainsKey(inter.Id))
                    {
                        var interChannel = new BRILAVEL.GENNECT.One.TimeSeries.Model.ChannelMeta.Value.Calc.InterChannel
                        {
                            _Id = aliasList[$"{inter.Model}#{inter.Serial}"][inter.Id],
                            _Alias = inter.Alias
                        };
                        channelMeta._Value._Calc._Channels.Add(interChannel);
                    }
                }
                channelMetas.Add(channelMeta);

                // Recorded so that report settings naming this calculated channel receive the same
                // UUID; on a repeated id, the first entry is kept.
                if (!mscToUuid.ContainsKey(mscKey))
                {
                    mscToUuid[mscKey] = uuid;
                }
            }
            // Everything below writes files, so it runs only when logging. The meta list has
            // already been filled for the out parameter either way.
            if (!isLogging)
            {
                return;
            }
            // With append set to false, an existing meta file in the folder is replaced by this
            // run's full list, written as UTF-8 JSON.
            using (StreamWriter sw = new StreamWriter(Path.Combine(productIoManager.LoggingConfig.LoggingDir, ImportConstant.ChannelMetaFileName),
                false, Encoding.UTF8))
            {
                string jsonCh = CommonUtil.JsonSerialize<List<ChannelMeta>>(channelMetas, Encoding.UTF8);
                sw.Write(jsonCh);
            }
            foreach (var channel in channelMetas)
            {
                // Each data folder is named by the channel's _Id, the same UUID the builder also
                // stores in _Data._Id, under the shared data root folder.
                string dir = Path.Combine(productIoManager.LoggingConfig.LoggingDir, ImportConstant.ChannelDataRootFolderName, channel._Id);
                Directory.CreateDirectory(dir);
                // File.Create creates the data file, or empties it if it exists; Close releases
                // the handle at once so the file is not held open.
                File.Create(Path.Combine(dir, ImportConstant.ChannelDataFileName)).Close();
            }
        }
        private ChannelMeta CreateChannelMeta(
            string uuid, string channelIdName, string channelName,
            string model, string serial,
            double intervalSec, string unit, string unitPrefix, string rColor, string gColor, string bColor,
            bool isAlarm, double alarmHiValue, double alarmLoValue)
        {
            // Lower/Upper and Statistic Min/Max start inverted, with the largest double as the
            // lower bound and the smallest as the upper. The data block starts with _Count 0 at
            // _Position 0, and each value is an 8-byte DOUBLE. Every channel gets the same fixed
            // special-value table.
            var channelMeta = new ChannelMeta()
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
                    _B = bColor
                },
                _Comment = string.Empty,
                _PlotType = "LINE",
                _Instrument = new ChannelMeta.Instrument()
                {
                    _Model = model,
                    _Serial = serial,
                    _Name = CommonModelUtility.GetInstrumentDefaultDisplayName(model, serial),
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
                        _Avg = 0.0,
                        _Max = double.MinValue,
                        _Min = double.MaxValue,
                        _MaxIndex = 0,
                        _MinIndex = 0
                    },
                    _Calc = new ChannelMeta.Value.Calc(),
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
                        _Factor = ImportConstant.AggrigationFactor,
                        _MaxLevel = 0,
                        _List = new List<ChannelMeta.Data.Aggr.AggrData>()
                        {
                            new ChannelMeta.Data.Aggr.AggrData()
                            {
                                // The single aggregation entry starts at level 0 with no elements
                                // at position 0, matching the empty data block around it.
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
                    { "9.9999E+99","OVER"},
                    { "9.9998E+99","MINUSOVER"},
                    { "9.9997E+99","BURNOUT"},
                    { "9.9996E+99","NONE"},
                    { "9.9995E+99","ERROR"},
                    { "9.9994E+99","BAR"},
                    { "9.9993E+99","INVALID"},
                    { "9.9992E+99","C_TIMEOUT"},
                    { "9.9991E+99","C_ERROR"},
                    { "9.9979E+99","DEVICE_ERROR"},
                    { "9.9978E+99","OVERHEAT"},
                    { "9.9977E+99","C_CHECK_HI_ERROR"},
                    { "9.9976E+99","C_CHECK_LO_ERROR"},
                    { "9.9975E+99","C_CHECK_HL_ERROR"},
                    { "9.9974E+99","C_CHECK_HI_ERROR_B"},
                    { "9.9973E+99","C_CHECK_LO_ERROR_B"},
                    { "9.9972E+99","C_CHECK_HL_ERROR_B"},
                    { "9.9971E+99","C_CHECK_HI_ERROR_A"},
                    { "9.997E+99","C_CHECK_LO_ERROR_A"},
                    { "9.9969E+99","C_CHECK_HL_ERROR_A"},
                    { "9.9968E+99","C_CHECK_FAIL"},
                    { "9.9967E+99","DISCHARGE_ERROR"},
                    { "9.9966E+99","V_OVER"},
                    { "9.9965E+99","OVER_VOLTAGE"},
                    { "9.9964E+99","OVER_CURRENT"},
                    { "9.9963E+99","DISP_OUT"},
                    { "9.9962E+99","RANGE_OVER"},
                    { "9.9961E+99","RANGE_UNDER"},
                    { "9.996E+99","SIG_LEV_ERROR"},
                    { "9.9959E+99","CV_ERROR"},
                    { "9.9958E+99","HI_Z"},
                    { "9.9957E+99","UNBALANCED"},
                    { "9.9956E+99","INVALID_CORR"},
                    { "9.9955E+99","REFERENCE_VALUE"},
                    { "9.9954E+99","NORMALITY"},
                    { "9.9953E+99","UNMEASURED"},
                    { "9.9952E+99","NOCOMP"},
                    { "9.9951E+99","NO_JUDGE"},
                    { "9.995E+99","PASS"},
                    { "9.9949E+99","FAIL"},
                    { "9.9948E+99","UFAIL"},
                    { "9.9947E+99","LFAIL"},
                    { "9.9946E+99","ULFAIL"},
                    { "9.9945E+99","HI"},
                    { "9.9944E+99","IN"},
                    { "9.9943E+99","LO"},
                    { "9.9942E+99","SUB_NG"},
                    { "9.9941E+99","OUT_OF_BINS"}
                }
            };
            return channelMeta;
        }
        private List<CommonHeader> GetGennectHeaders(ProductIoManager productIoManager)
        {
            // Produces exactly one header for this run, or an empty list if any step throws, since
            // the Add is the last step in the try.
            List<CommonHeader> ret = new List<CommonHeader>();
            try
            {
                // Local time formatted to the second; for example, 14 h 5 min 9 s becomes
                // "14:05:09" in the time part.
                DateTime now = DateTime.Now;
                // Path.GetFileName returns the last segment of the logging folder, e.g. "run01"
                // for a folder ending in "\run01". A path ending in a separator yields an empty
                // string.
                string folder = Path.GetFileName(productIoManager.LoggingConfig.LoggingDir);
                List<string> models;
                List<string> serials;
                List<string> instruments;
                GetModelSerialInstruments(productIoManager, out models, out serials, out instruments);
                var gennectHeader = new CommonHeader(
                    "logging_v2", now.ToString("yyyy-MM-dd HH:mm:ss"), folder, string.Empty, string.Empty,
                    models, serials, instruments, new List<string>(), new List<string>(), new List<string>(), new List<string>(),
                    "");
                // The header's Uuid is the folder name, not a generated GUID.
                gennectHeader.Uuid = gennectHeader.Folder;
                ret.Add(gennectHeader);
            }
            catch (Exception)
            {
                return ret;
            }
            return ret;
        }

        void GetModelSerialInstruments(ProductIoManager productIoManager, out List<string> models, out List<string> serials, out List<string> instruments)
        {
            // Keying by "model#serial" drops duplicate products; a repeated instrument overwrites
            // its entry with identical values.
            Dictionary<string, Dictionary<string, string>> modelSerialInstruments = new Dictionary<string, Dictionary<string, string>>();
            models = new List<string>();
            serials = new List<string>();
            instruments = new List<string>();
            foreach (var productInfo in productIoManager.ProductInfoList)
            {
                var instrument = $"{productInfo.Model}#{productInfo.Serial}";
                modelSerialInstruments[instrument] = new Dictionary<string, string>()
                {
                    {"instrument",instrument },
                    {"model", productInfo.Model},
                    { "serial",productInfo.Serial},
                };
            }
            // All three lists come from the same unchanged dictionary, so index i in each refers
            // to the same instrument: instruments[i] equals models[i] + "#" + serials[i].
            models = modelSerialInstruments.Select(kv => kv.Value["model"]).ToList();
            serials = modelSerialInstruments.Select(kv => kv.Value["serial"]).ToList();
            instruments = modelSerialInstruments.Select(kv => kv.Value["instrument"]).ToList();
        }

        private void UpdateLoggingSetting(ProductIoManager productIoManager)
        {
            // The three report settings are handled the same way. Each null level is skipped, and
            // a channel whose "model#serial#idName" key is not in mscToUuid keeps its existing Id.
            // Only convert-table channels and calculated channels are in the map, so no other
            // channels are rewritten.
            if (productIoManager != null && productIoManager.LoggingConfig != null && productIoManager.LoggingConfig.AutoGenerateReportSetting != null &&
                productIoManager.LoggingConfig.AutoGenerateReportSetting.Channels != null)
            {
                foreach (var chInfo in productIoManager.LoggingConfig.AutoGenerateReportSetting.Channels)
                {
                    var model = chInfo.Model;
                    var serial = chInfo.Serial;
                    var channelIdName = chInfo.IdName;
                    var key = $"{model}#{serial}#{channelIdName}";
                    if (mscToUuid.ContainsKey(key))
                    {
                        chInfo.Id = mscToUuid[key];
                    }
                }
            }
            if (productIoManager != null && productIoManager.LoggingConfig != null && productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting != null &&
                productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.Channels != null)
            {
                foreach (var chInfo in productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.Channels)
                {
                    var model = chInfo.Model;
                    var serial = chInfo.Serial;
                    var channelIdName = chInfo.IdName;
                    var key = $"{model}#{serial}#{channelIdName}";
                    if (mscToUuid.ContainsKey(key))
                    {
                        chInfo.Id = mscToUuid[key];
                    }
                }
            }
            if (productIoManager != null && productIoManager.LoggingConfig != null && productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting != null &&
                productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.Channels != null)
            {
                foreach (var chInfo in productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.Channels)
                {
                    var model = chInfo.Model;
                    var serial = chInfo.Serial;
                    var channelIdName = chInfo.IdName;
                    var key = $"{model}#{serial}#{channelIdName}";
                    if (mscToUuid.ContainsKey(key))
                    {
                        chInfo.Id = mscToUuid[key];
                    }
                }
            }
        }

        private void UpdateMscToAlarm(ProductIoManager productIoManager, List<ChannelCalcInfo> calcChannels)
        {
            // Instrument channels take their alarm settings from the measurement module that owns
            // them; calculated channels take them from their own limits in the loop below.
            foreach (var productInfo in productIoManager.ProductInfoList)
            {
                var model = productInfo.Model;
                var serial = productInfo.Serial;
                Dictionary<string, string> channelDic = productInfo.CommonConfiguration["channels"] as Dictionary<string, string>;
                if (channelDic == null)
                    continue;

                foreach (var channelPair in channelDic)
                {
                    if (systemManager != null)
                    {
                        // Looks up the com, module and channel index for this model, serial and
                        // channel. An all-zero result counts as not found, and the channel gets no
                        // alarm entry.
                        ViewController.RTMainController.GENNECTXSSU_Combine.GetComModIDChIndex(model, serial, channelPair.Key,
                            out var comID, out var moduleID, out var channelIndex);
                        if (comID != 0 || moduleID != 0 || channelIndex != 0)
                        {
                            var moduleMain = systemManager.GetMeasModule(comID, moduleID);
                            if (moduleMain != null)
                            {
                                // Each continue skips only this channel: a module with no members,
                                // an index past the end (upper bound 3 with index 4), or an empty
                                // slot.
                                if (moduleMain.MeasMember == null || moduleMain.MeasMember.Count() == 0)
                                    continue;
                                if (moduleMain.MeasMember.GetUpperBound(0) < channelIndex)
                                    continue;
                                if (moduleMain.MeasMember[channelIndex] == null)
                                    continue;

                                string mscKey = $"{model}#{serial}#{channelPair.Key}";
                                // The first setting found for a key is kept; a repeated
                                // product/channel pair does not replace it.
                                if (!mscToAlarm.ContainsKey(mscKey))
                                {
                                    double alarmHiValue = CommonUtility.ToDoublePrecision(moduleMain.MeasMember[channelIndex].AlarmHiValue);
                                    double alarmLoValue = CommonUtility.ToDoublePrecision(moduleMain.MeasMember[channelIndex].AlarmLoValue);
                                    mscToAlarm[mscKey] = new XAccess.AlarmSet(moduleMain.MeasMember[channelIndex].AlarmEnabled, alarmHiValue, alarmLoValue);
                                }
                            }
                        }
                    }
                }
            }
            foreach (var chCalc in calcChannels)
            {
                // Uses the same fixed CALC/999999999 key form as CreateChannelMeta, so its lookup
                // finds these entries.
                var model = "CALC";
                var serial = "999999999";

                string mscKey = $"{model}#{serial}#{chCalc.Id}";

                if (!mscToUuid.ContainsKey(mscKey))
                {
                    mscToAlarm[mscKey] = new XAccess.AlarmSet(chCalc.AlarmHiValue, chCalc.AlarmLoValue);
                }
            }
        }

        /// <summary>
        /// ダッシュボードオペレーション更新
        /// </summary>
        /// <param name="isLogging">ロギングON/OFF</param>
        /// <param name="calcChannels">演算CHリスト</param>
        private void UpdateDashboardOperation(bool isLogging, List<ChannelCalcInfo> calcChannels)
        {
            // Both updates are best-effort. Any exception is swallowed so this bookkeeping cannot
            // stop the run before SetProducts and QMeasStart.
            try
            {
                // ロギング操作状態
                if (isLogging)
                {
                    AppGlobalVariable.UpdateDashboardOperation("function_logging");
                }
                // 演算ch操作
                if (calcChannels != null && calcChannels.Count > 0)
                {
                    AppGlobalVariable.UpdateDashboardOperation("function_inter_channel_calc");
                }
            }
            catch
            { 
            }
        }

    }
}
