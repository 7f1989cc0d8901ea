/*
 * Runs one real-time measurement session and, when logging is on, writes its results to
 * per-channel files. SetProducts hands over the instruments, configuration and channel metadata.
 * QMeasStart then runs the acquisition on a background thread and starts a queue reader. Each
 * completed measurement is posted to the view's UI thread and queued. The queue reader passes it
 * to SetLoggingData, which converts raw strings to doubles and appends calculated channels;
 * subscribers are notified after that. With logging on, receipts are buffered, gaps are filled and
 * values are written; the files are split into new folders at division boundaries, and the stop
 * handler saves data, alarms and headers and runs the auto reporter. The class also loads and
 * saves instrument and channel selections as XML files with backups.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;

using GENNECTXHelper;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.XLogging;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XHelper;
using BRILAVEL.GENNECT.One.Common;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Model.EventArg;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Dispatchers;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages;

using BRILAVEL.GENNECT.One.TimeSeries.Model;
using CalcFormula = BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula;
using BRILAVEL.GENNECT.One.TimeSeries.Import;


namespace MonitoringLibrary.XController
{
    /// <summary>
    /// One instance serves one session at a time: QMeasure rebuilds the channel maps through
    /// SetCalcChannelIndex, and the startup handler resets the division timing, so a new session
    /// starts from fresh per-session state.
    /// </summary>
    public class RealTimeLoggingMainController : IController
    {
        /// <summary>
        /// The IPC receiver, dispatcher and message dispatcher are created in Initiate, and
        /// SendCommonHeader depends on them, so Initiate must run before any logging file is saved.
        /// </summary>
        private IpcGuidReceiver IpcGuidReceiver { get; set; }
        private IpcGuidDispatcher IpcGuidDispatcher { get; set; }
        private Dispatcher Dispatcher { get; set; }
        public delegate void MeasurementNotify_EventHandler(Dictionary<string, object> _parameter);
        public delegate void RemakeModuleSettingNotify_EventHandler();
        /// <summary>
        /// Parent name used to build the IPC receiver in Initiate; AppFriendlyName below names this
        /// side of the IPC link.
        /// </summary>
        private readonly string ParentAppFriendlyName = "GennectOne";
        private readonly string AppFriendlyName = "Dashboard";

        /// <summary>
        /// Decimal exponent of each unit prefix. GetLoggingResolution adds it to a channel's
        /// resolution, for example "k" adds 3 and "m" subtracts 3. The empty prefix adds 0, and a
        /// prefix missing from the table leaves the resolution unchanged.
        /// </summary>
        private static readonly Dictionary<string, int> UNIT_PREFIX_RESULUTION_OFFESET =
            new Dictionary<string, int>
            {
                {"T",  12},
                {"G",   9},
                {"M",   6},
                {"k",   3},
                {"",    0},
                {"m",  -3},
                {"u",  -6},
                {"n",  -9},
                {"p", -12},
                {"f", -15},
            };

        /// <summary>
        /// Keyed by channel id name; the value is the formula after ExpandFormula has run, and
        /// SaveCalcChannel evaluates it on every receipt.
        /// </summary>
        private Dictionary<string, string> calcForumura;
        /// <summary>
        /// Source id to alias; SetCalcChannnelValue uses it only to test whether a measured channel
        /// id feeds any formula.
        /// </summary>
        private Dictionary<string, string> idxToChannel;
        /// <summary>
        /// Alias to source id; one id may sit behind several aliases, and SetCalcChannnelValue
        /// fills every alias that points at the measured id.
        /// </summary>
        private Dictionary<string, string> channelToIdx;
        private ChannelStructure channelStructure;
        /// <summary>
        /// Keyed "model#serial#idName". It holds ChannelMetaData objects when logging and
        /// ChannelMeta objects when only monitoring, which is why SaveChannel skips keys whose
        /// entry is not ChannelMetaData.
        /// </summary>
        private Dictionary<string, object> channelModel;
        /// <summary>
        /// Learned units per channel key: each starts empty and UpdateMeasurementUnit fills it once
        /// from the first receipt that carries a unit.
        /// </summary>
        private Dictionary<string, string> channelPrefixUnit;
        private Dictionary<string, string> channelUnit;
        private Dictionary<string, string> channelPrefix;
        /// <summary>
        /// Receipts buffered between writes; after each call of SetLoggingData, except on a storage
        /// abort, only the newest receipt stays, as the reference time for gap filling.
        /// </summary>
        private List<QmeasCompletedEventArgs> recvList;
        /// <summary>
        /// Next file-division boundary; a receipt measured at or after it triggers a split in
        /// SetLoggingData.
        /// </summary>
        private DateTime nextDate;
        /// <summary>
        /// Length of one division, taken from SpanDivision in the startup handler; it stays zero
        /// when division is off.
        /// </summary>
        private TimeSpan divTime;
        /// <summary>
        /// Created per session in the startup handler; SaveChannelData uses it to decide when
        /// daily, weekly or monthly reports are due.
        /// </summary>
        private ReportOutputCheck reportOutputCheck;

        /// <summary>
        /// Set from the "duration" config value in QMeasure and passed to the logging object; it
        /// stays zero until a session starts.
        /// </summary>
        public TimeSpan Duration { get; private set; } = TimeSpan.Zero;
        /// <summary>
        /// 接続タイムアウトを指定する
        /// </summary>
        public int ConnectionTimeout { get; private set; } = 1000;
        /// <summary>
        /// 受信待ち時間を指定する
        /// </summary>
        public int ReceiveTimeout { get; private set; } = 3000;

        /// <summary>
        /// Records lap times around event handling; it is started in QMeasStart and stopped in
        /// QMeasStop.
        /// </summary>
        public StopWatch_SP Stopwatch { get; private set; } = new StopWatch_SP();

        /// <summary>
        /// Replaced by a new queue in each QMeasStart; CompleteAdding in the stop handler ends its
        /// reader.
        /// </summary>
        public WorkQueue WorkQueueCtrl { get; private set; } = new WorkQueue(new System.Collections.Concurrent.ConcurrentQueue<object>());
        public Task ReadTaskCtrl { get; private set; }

        public List<BRILAVEL.GENNECT.One.Common.Model.LanInterface> Instruments { get; set; } = new List<BRILAVEL.GENNECT.One.Common.Model.LanInterface>();

        public List<Dictionary<string, object>> ProductInfos { get; private set; } = new List<Dictionary<string, object>>();

        public List<ChannelCalcInfo> CalcChannels { get; private set; } = new List<ChannelCalcInfo>();
        public Dictionary<string, List<ChannelInfo>> SelectedChannels { get; set; } = new Dictionary<string, List<ChannelInfo>>();

        public BRILAVEL.GENNECT.Communication.Logging Logging { get; private set; }
        /// <summary>
        /// Runs QMeasure with highest priority as a background thread, so it does not keep the
        /// process alive on exit.
        /// </summary>
        public System.Threading.Thread DataAqThread { get; private set; }

        public ProductList Products { get; private set; } = new ProductList();

        public ProductIoManager ProductIoManager { get; set; }

        /// <summary>
        /// loggingConfig
        /// </summary>
        public Dictionary<string, object> LoggingConfig { get; set; } = new Dictionary<string, object>();
        /// <summary>
        /// Logging interval in milliseconds from "intervalMs"; GetInterval and GetTimeResolution
        /// read it and return zero-based results before a session.
        /// </summary>
        public int IntervalMs { get; private set; }
        public int DivisionCount { get; private set; }
        /// <summary>
        /// Chooses between file logging (true, channels from the stored channel structure) and
        /// display-only monitoring (false, channels from ChannelMetasForMonitor).
        /// </summary>
        public bool IsLogging { get; set; }
        /// <summary>
        /// The first entry's Uuid names the current logging folder; SaveChannelData registers it
        /// for auto generation and replaces it with a new GUID on each split.
        /// </summary>
        public List<CommonHeader> CommonHeaders { get; set; }
        /// <summary>
        /// Channel list for monitoring; SaveCalcChannel always reads it for calculated channels, in
        /// logging mode too.
        /// </summary>
        public List<ChannelMeta> ChannelMetasForMonitor { get; private set; }

        /// <summary>
        /// Arguments handed to the auto reporter; SetCalcChannelIndex resets it and adds the root
        /// dir, GUID and language, and SaveChannelData adds the rest per run.
        /// </summary>
        private Dictionary<string, object> autoReportArgs = new Dictionary<string, object>();
        /// <summary>
        /// Copies of the header of each saved folder that wait for the next auto-report run;
        /// SaveChannelData clears it after a run that had data.
        /// </summary>
        private List<CommonHeader> autoReporterCommonHeaders = new List<CommonHeader>();


        /// <summary>
        /// Its MeasItemCombineList maps channels (model, serial, channel id) to alarm items (ComID,
        /// member index) in SaveChannelDataInternal.
        /// </summary>
        public MonitoringLibrary.XAccess.SSUCombine GENNECTXSSU_Combine { get; set; } = new SSUCombine();

        /// <summary>
        /// MeasurementNotify is raised after SetLoggingData, so handlers see parsed "value2"
        /// entries and the appended calculated rows.
        /// </summary>
        public event MeasurementNotify_EventHandler MeasurementNotify;
        public event RemakeModuleSettingNotify_EventHandler RemakeModuleSettingNotify;

        public MainViewController Controller { get; private set; }
        public SSUSetting SSU_Setting { get; private set; }
        public Brilavel.SmartSite.MainObject.ClassSystemManager SystemManager { get; set; }
        private Form mView;
        public Form View
        {
            get
            {
                return this.mView;
            }
        }

        private RealTimeLoggingModel mModel;
        public RealTimeLoggingModel Model
        {
            get
            {
                return this.mModel;
            }
        }
        /// <summary>
        /// The main view controller supplies CommandRunAutoReporter, which SaveChannelData runs
        /// after each saved folder.
        /// </summary>
        public RealTimeLoggingMainController(MainViewController controller)
        {
            this.Controller = controller;
        }

        /// <summary>
        /// Rejects any model that is not RealTimeLoggingModel with InvalidCastException before
        /// storing anything, so a failed call leaves view and model unset.
        /// </summary>
        public void Initiate(Form view, IModel model)
        {
            if (!(model is RealTimeLoggingModel))
                throw new System.InvalidCastException(
                    "Only RealTimeLoggingModel is required as IModel initiation.");

            this.mView = view;
            this.mModel = (RealTimeLoggingModel)model;

            // The receiver is tied to the GUID given on the command line and the parent name; the
            // dispatcher is started at once, so messages can be sent as soon as Initiate returns.
            this.IpcGuidReceiver = new IpcGuidReceiver(CommandArg.GetInstance().GennectGuid, this.ParentAppFriendlyName);
            this.IpcGuidDispatcher = new IpcGuidDispatcher(this.AppFriendlyName);
            this.Dispatcher = new Dispatcher(this.AppFriendlyName, this.IpcGuidReceiver);
            this.Dispatcher.Start();

        }
        /// <summary>
        /// Casts the view to Form; a view that is not a Form throws InvalidCastException here.
        /// </summary>
        public void Initiate(IView view, IModel model)
        {
            Initiate((Form)view, model);
        }

        /// <summary>
        /// Runs the command directly on the calling thread; the controller adds no state around it.
        /// </summary>
        public void Execute(ICommand command, Dictionary<string, object> parameter, System.Action<object> completion)
        {
            command.Execute(parameter, completion);
        }

        /// <summary>
        /// The acquisition thread reads this.Products, so SetProducts, with the config and channel
        /// metadata, must have been called first. The work queue and its reader task are created
        /// after the thread starts; the reader calls MeasurementDataNotify for each queued item
        /// until CompleteAdding.
        /// </summary>
        public void QMeasStart()
        {
            this.Stopwatch.Start_timer();

            DataAqThread = new System.Threading.Thread(() => {
                QMeasure(this.Products);
            });
            DataAqThread.Priority = System.Threading.ThreadPriority.Highest;
            DataAqThread.IsBackground = true;
            DataAqThread.Name = "GennectCrossLoggingThread";
            DataAqThread.Start();

            WorkQueueCtrl = new WorkQueue(new System.Collections.Concurrent.ConcurrentQueue<object>());
            ReadTaskCtrl = new Task(() => {
                WorkQueueCtrl.StartReading(MeasurementDataNotify);
            });

            ReadTaskCtrl.Start();
        }

        /// <summary>
        /// 計測を停止する
        /// </summary>
        /// <param name="isStopInstruments">true：計測器の停止をする,false:計測器の停止をしない</param>
        public void QMeasStop(bool isStopInstruments)
        {
            // Does nothing before the first QMeasure has created a Logging object, including when
            // no product was given.
            if (Logging == null)
                return;

            // Only the measurement and startup handlers are detached here; the stop handler stays
            // attached so the final flush and save in M_logging_StopLoggingComeleted can still
            // run, and it detaches itself.
            if (Logging.IsStarted)
            {
                //ロギングの停止を依頼する
                Logging.Stop(Products, isStopInstruments);

                //イベントの終了
                Logging.QmeasCompleted -= M_logging_QmeasCompleted;
                Logging.StartupLoggingCompleted -= M_logging_StartupLoggingComeleted;
            }

            //計測器との通信を終了する
            Products.Close();

            //ストップウォッチを停止する
            this.Stopwatch.Stop_timer();
        }
        /// <summary>
        /// Runs on DataAqThread; the argument is the ProductList from QMeasStart, and nothing
        /// starts when it has no products.
        /// </summary>
        private void QMeasure(object arg)
        {
            this.Stopwatch.Lap_time("QMeasureスタート");
            Products = (ProductList)arg;

            if (Products.Products.Count >= 1)
            {   //製品情報の取得を開始する
                // Every value except amplitude is parsed from its ToString form, so the config may
                // hold strings or numbers; a missing key throws KeyNotFoundException on this
                // thread.
                int interval4Monitor = int.Parse(LoggingConfig["intervalMonitorMs"].ToString());
                IntervalMs = int.Parse(LoggingConfig["intervalMs"].ToString());
                Duration = TimeSpan.Parse(LoggingConfig["duration"].ToString());
                DivisionCount = int.Parse(LoggingConfig["devideCount"].ToString());
                ConnectionTimeout = int.Parse(LoggingConfig["timeoutConnect"].ToString());
                ReceiveTimeout = int.Parse(LoggingConfig["timeoutReceive"].ToString());
                // -1 marks "no amplitude". When the key exists its value is unboxed directly, so
                // it must hold a boxed double, not a string or an int.
                double amplitude = -1;
                if (LoggingConfig.ContainsKey("amplitude"))
                {
                    amplitude = (double)LoggingConfig["amplitude"];
                }

                //計算チャンネルのインデックスを設定する。
                SetCalcChannelIndex();

                // The channel maps are built before the logging object exists, so they are ready
                // before any event handler can fire. A config with an amplitude selects the
                // LoggingMon variant; otherwise a plain Logging is used.
                if (amplitude == -1)
                {
                    Logging = new BRILAVEL.GENNECT.Communication.Logging(IntervalMs, interval4Monitor, Duration, DivisionCount, new System.Threading.CancellationTokenSource());
                }
                else
                {
                    Logging = new BRILAVEL.GENNECT.Communication.LoggingMon(IntervalMs, interval4Monitor, Duration, DivisionCount, amplitude, new System.Threading.CancellationTokenSource());
                }


                // Handlers are attached before Start so the first startup and measurement events
                // are not missed.
                Logging.QmeasCompleted += M_logging_QmeasCompleted;
                Logging.StartupLoggingCompleted += M_logging_StartupLoggingComeleted;

                //ロギングの停止イベントハンドラを設定する。
                Logging.StopLoggingComeleted += M_logging_StopLoggingComeleted;


                // Values are requested already physically transformed; the timeouts come from the
                // config just read.
                Logging.Start(Products, BRILAVEL.GENNECT.Communication.LoggingConst.MeasurementValueType.PhysicalTransform,
                                     ConnectionTimeout,
                                     ReceiveTimeout);
            }
        }

        // 計算チャンネルのインデックスを設定する
        private void SetCalcChannelIndex()
        {
            //recvList  // 測定データを受け取って保持するリスト
            //calcForumura // インデックスに変換したデータテキスト
            //idxToChannel // インデックス、チャンネル
            //channelToIdx // チャンネル、インデックス
            //channelModel // チャンネル、チャンネル情報
            //channelPrefixUnit // 最終出力単位
            //channelUnit // 出力単位
            //channelPrefix // 単位接頭辞

            this.recvList = new List<QmeasCompletedEventArgs>();
            // Every map is recreated on each session, so channels and formulas from an earlier
            // session do not carry over.
            this.calcForumura = new Dictionary<string, string>();
            this.idxToChannel = new Dictionary<string, string>();
            this.channelToIdx = new Dictionary<string, string>();
            this.channelModel = new Dictionary<string, object>();
            this.channelPrefixUnit = new Dictionary<string, string>();
            this.channelUnit = new Dictionary<string, string>();
            this.channelPrefix = new Dictionary<string, string>();

            // 自動作成引数
            this.autoReportArgs = new Dictionary<string, object>();

            // Raw formulas keyed by channel id name; they are collected first so that each formula
            // can be expanded against the whole set below.
            Dictionary<string, string> calcForumura = new Dictionary<string, string>();
            if (IsLogging)
            {
                this.channelStructure = new ChannelStructure();
                // In logging mode the channels come from the stored channel structure in the
                // logging folder, and the same objects are the ones written to disk.
                this.channelStructure = ChannelStructure.LoadChannelStructure(this.ProductIoManager.LoggingConfig.LoggingDir, CommandMode.MonitoringDashBoardGennectX);

                foreach (ChannelMetaData channel in this.channelStructure.ChannelMetaData)
                {
                    // The key joins model, serial and channel id with "#", for example
                    // "M1#123#CH1"; SetLoggingData and SaveChannel build the same key from each
                    // receipt's sensor dictionary.
                    var cat = string.Format("{0}#{1}#{2}", channel._Instrument._Model, channel._Instrument._Serial, channel._IdName);
                    // Each stored channel is switched into logging mode before it is registered.
                    channel.SetLoggingMode();

                    this.channelModel[cat] = channel;
                    this.channelPrefixUnit[cat] = string.Empty;
                    this.channelPrefix[cat] = string.Empty;
                    this.channelUnit[cat] = string.Empty;

                    // Only calculated channels add entries: their formula, plus both maps between
                    // each referenced source channel's alias and id.
                    if (channel._Value._Calc._IsCalc)
                    {
                        calcForumura[channel._IdName] = channel._Value._Calc._Formula;

                        foreach (var ch in channel._Value._Calc._Channels)
                        {
                            this.channelToIdx[ch._Alias] = ch._Id;
                            this.idxToChannel[ch._Id] = ch._Alias;
                        }
                    }
                }
            }
            else
            {
                // The monitoring branch registers the same data, but from ChannelMetasForMonitor,
                // so channelModel holds ChannelMeta objects here.
                foreach (ChannelMeta channel in this.ChannelMetasForMonitor)
                {
                    var cat = string.Format("{0}#{1}#{2}", channel._Instrument._Model, channel._Instrument._Serial, channel._IdName);

                    this.channelModel[cat] = channel;
                    this.channelPrefixUnit[cat] = string.Empty;
                    this.channelPrefix[cat] = string.Empty;
                    this.channelUnit[cat] = string.Empty;

                    if (channel._Value._Calc._IsCalc)
                    {
                        calcForumura[channel._IdName] = channel._Value._Calc._Formula;

                        foreach (var ch in channel._Value._Calc._Channels)
                        {
                            this.channelToIdx[ch._Alias] = ch._Id;
                            this.idxToChannel[ch._Id] = ch._Alias;
                        }
                    }
                }
            }

            // Each stored formula is the expanded form; the raw dictionary is passed as the lookup
            // so that formulas can refer to other formulas.
            foreach (var kvp in calcForumura)
                this.calcForumura[kvp.Key] = BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula.Check.ExpandFormula(kvp.Value, calcForumura);

            // 自動作成引数
            this.autoReportArgs["GennectRootDir"] = CommandArg.GetInstance().GennectRootDir;
            // Session-wide values for the auto reporter; SaveChannelData adds the per-folder
            // values later.
            this.autoReportArgs["GennectGuid"] = CommandArg.GetInstance().GennectGuid.ToString();
            this.autoReportArgs["UiLanguage"] = CommandArg.GetInstance().UiLanguage;
        }

        /// <summary>
        /// ロギングスタートのイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="result"></param>
        private void M_logging_StartupLoggingComeleted(object sender, Dictionary<string, bool> result)
        {
            // The start time is the base for the first division boundary, which SetLoggingData
            // rounds down on the first logged receipt.
            this.nextDate = DateTime.Now;
            this.divTime = new TimeSpan();
            if (ProductIoManager.LoggingConfig.IsDivision)
            {
                // A minute span takes precedence, then hours, then days; for example Minute 15
                // gives a 15-minute division even when Hour is also set.
                if (ProductIoManager.LoggingConfig.SpanDivision.Minute != 0)
                    this.divTime = new TimeSpan(0, ProductIoManager.LoggingConfig.SpanDivision.Minute, 0);
                else if (ProductIoManager.LoggingConfig.SpanDivision.Hour != 0)
                    this.divTime = new TimeSpan(ProductIoManager.LoggingConfig.SpanDivision.Hour, 0, 0);
                else
                    this.divTime = new TimeSpan(ProductIoManager.LoggingConfig.SpanDivision.Day, 0, 0, 0);
            }

            // The checker is built from the current logging config and keeps the directories that
            // wait for periodic reports.
            this.reportOutputCheck = new ReportOutputCheck(ProductIoManager.LoggingConfig);

            // Channel files open only when the session logs; the monitoring mode writes nothing to
            // disk.
            if (this.IsLogging)
                this.OpenChannelFiles();
        }

        /// <summary>
        /// Receipts arrive only while a view is shown; BeginInvoke posts the queuing onto the
        /// view's UI thread and returns at once, so the final lap below is recorded before the item
        /// is queued.
        /// </summary>
        private void M_logging_QmeasCompleted(object sender, QmeasCompletedEventArgs e)
        {
            try
            {
                // Without a visible view there is no UI thread to queue the receipt on.
                if (this.View == null || !this.View.Visible)
                    return;
                this.View.BeginInvoke((MethodInvoker)(() =>
                {
                    this.Stopwatch.Lap_time("QmeasCompletedイベント開始(タスクの呼び出し開始)");
                    var s = e.MeasurementTime;
                    this.Stopwatch.Lap_time("QmeasCompletedイベント開始(通知)");
                    // The receipt is wrapped under the key "QmeasCompletedEventArgs", which
                    // SetLoggingData reads back.
                    var temp = new Dictionary<string, object>() { { "QmeasCompletedEventArgs", e } };
                    try
                    {
                        // Queuing failures, for example after CompleteAdding has closed the queue,
                        // are swallowed so a receipt is dropped rather than breaking the UI
                        // thread.
                        this.WorkQueueCtrl.AddTask(temp);
                    }
                    catch (Exception)
                    {
                    }
                }));
            }
            catch (Exception)
            {
            }
            // Measures only how long the handler took to post its work, not how long processing
            // took.
            this.Stopwatch.Lap_time("QmeasCompletedイベント開始(タスクの呼び出し終了)");
        }

        /// <summary>
        /// Called by the queue reader for each item, so receipts are processed one at a time, in
        /// queue order.
        /// </summary>
        public void MeasurementDataNotify(Object data)
        {
            // The item must be the dictionary built in M_logging_QmeasCompleted; any other type
            // throws InvalidCastException.
            var temp = (Dictionary<string, object>)data;
            this.SetLoggingData(temp);

            // Subscribers get the same dictionary after processing, so the receipt in it already
            // carries "value2" and the calculated rows.
            if (this.MeasurementNotify != null)
                this.MeasurementNotify(temp);
        }

        #region チャンネルファイルを操作するメソッド
        /// <summary>
        /// チャネルファイルを開く
        /// </summary>
        /// <returns></returns>
        private bool OpenChannelFiles()
        {
            // Opens the files in the order of the channel structure and returns false at the first
            // failure; channels opened before that failure stay open.
            if (!this.IsLogging)
                return false;

            foreach (ChannelMetaData channel in this.channelStructure.ChannelMetaData)
            {
                if (!channel.WriteOpen())
                    return false;
            }
            return true;
        }

        /// <summary>
        /// チャネルファイルを閉じる
        /// </summary>
        private void CloseChannelFiles()
        {
            // Closes every channel file of the structure; in monitoring mode nothing was opened,
            // so nothing is closed.
            if (!this.IsLogging)
                return;

            foreach (ChannelMetaData channel in this.channelStructure.ChannelMetaData)
                channel.WriteClose();
        }
        #endregion

        #region チャンネルファイルのデータを操作するメソッド
        /// <summary>
        /// ディスクの空きをチエックする。
        /// </summary>
        /// <returns></returns>
        private bool IsAvailableStorageGood()
        {
            // If the free space cannot be read, the check passes so that logging continues;
            // otherwise more than 512 MB is needed, so exactly 512 fails.
            double availableSpaceMB;
            if (!GennectOneUtility.GetAvailableDiskSpaceMB(out availableSpaceMB))
                return true;
            return availableSpaceMB > 512;
        }

        /// <summary>
        /// チャンネルへ計測値を格納する
        /// </summary>
        /// <param name="parameter"></param>
        private void SetLoggingData(Dictionary<string, object> parameter)
        {
            // A dictionary without a QmeasCompletedEventArgs under that key is ignored.
            var qmes = parameter["QmeasCompletedEventArgs"] as QmeasCompletedEventArgs;
            if (qmes == null)
                return;


            var channelValue = new Dictionary<string, double>();

            // Every raw row gets a numeric "value2" and feeds calculated channels; calculated rows
            // are appended after this loop, so the loop never visits them.
            for (int j = 0; j < qmes.Qmeas.Count; j++)
            {
                var data = qmes.Qmeas[j];

                var sensors = data["sensor"] as Dictionary<string, string>;
                // Each row's sensor must match a key registered in SetCalcChannelIndex; an unknown
                // key throws KeyNotFoundException when channelModel is indexed.
                var key = string.Format("{0}#{1}#{2}", sensors["model"], sensors["serial"], sensors["ch"]);

                var value = data["value"] as string;
                var exp = data["exp"] as string;
                var unit = data["unit"] as string;
                var aux_unit = data["si"] as string;

                double t;
                // "value" decides only whether the reading is valid; a valid reading stores the
                // number parsed from "exp" instead. Both are parsed with the invariant culture so
                // that decimal points do not depend on the system locale.
                if (!double.TryParse(value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture.NumberFormat, out t))
                {
                    // "--.-"とか"+988.2"（電圧測定機能付き電源ユニットPWD001のレンジオーバー時)が対象
                    var specialValue = string.Empty;
                    // A non-numeric reading maps through SpecialValueConvertTable; a missing
                    // entry, or one mapped to null, falls back to the "--" entry, which must exist
                    // and parse as a double.
                    if (ProductIoManager.LoggingConfig.SpecialValueConvertTable.ContainsKey(value))
                    {
                        specialValue = ProductIoManager.LoggingConfig.SpecialValueConvertTable[value];
                        if (specialValue == null)
                            specialValue = ProductIoManager.LoggingConfig.SpecialValueConvertTable["--"];
                    }
                    else
                        specialValue = ProductIoManager.LoggingConfig.SpecialValueConvertTable["--"];

                    t = double.Parse(specialValue, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                }
                else
                {
                    try
                    {
                        // If "exp" is missing or not numeric, the reading is stored as the "--"
                        // special value, the same as a missing reading.
                        t = double.Parse(exp, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                    }
                    catch
                    {
                        t = double.Parse(ProductIoManager.LoggingConfig.SpecialValueConvertTable["--"], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                    }
                }
                // SaveChannel later writes "value2" from the buffered receipt, so this field must
                // be set before the receipt is buffered.
                data["value2"] = t;


                // The channel id comes from the registered metadata, not from the receipt, so
                // formulas are matched by configured ids.
                var item = this.channelModel[key] as ChannelMeta;

                // Builds, alias by alias, the value table that SaveCalcChannel evaluates formulas
                // against.
                this.SetCalcChannnelValue(item._Id, t, channelValue);

                // Units and prefixes are learned from live readings and written back into the
                // channel metadata.
                this.UpdateMeasurementUnit(key, unit, aux_unit, item);
            }

            // Runs in both modes, so monitoring subscribers also get calculated channel values.
            this.SaveCalcChannel(channelValue, qmes);

            if (!this.IsLogging)
                return;

            // Receipts flagged as not logging are processed for display but never buffered or
            // written.
            if (qmes.IsLogging)
            {
                // 初回ログだけlist必ず追加
                if (recvList.Count == 0)
                {
                    // 初回計測時間が分割時間でなくても分割する。
                    // 断線検知のプロダクトがStart時に取得した終了時間が計測時間となるため
                    // 計測終了前に値読み取り失敗した際にファイル分割されないため。
                    if (ProductIoManager.LoggingConfig.IsDivision)
                    {
                        // The start time is rounded down to a multiple of the span, then one span
                        // is added. With a 15-minute span and a start at 10:37, 37 / 15 * 15 = 30
                        // gives 10:30, and the first boundary is 10:45.
                        if (ProductIoManager.LoggingConfig.SpanDivision.Minute != 0)
                        {
                            nextDate =
                                new DateTime(nextDate.Year, nextDate.Month, nextDate.Day, nextDate.Hour,
                                             nextDate.Minute / divTime.Minutes * divTime.Minutes, 0,
                                             DateTimeKind.Local);
                        }
                        else if (ProductIoManager.LoggingConfig.SpanDivision.Hour != 0)
                        {
                            // Hours are rounded the same way: with a 6-hour span and a start at
                            // 14:20, 14 / 6 * 6 = 12 gives 12:00, and the first boundary is 18:00.
                            nextDate =
                                new DateTime(nextDate.Year, nextDate.Month, nextDate.Day, nextDate.Hour / divTime.Hours *
                                             divTime.Hours, 0, 0, DateTimeKind.Local);
                        }
                        else
                        {
                            // Day spans start from midnight of the start day, so a 1-day span puts
                            // the first boundary at the next midnight.
                            nextDate = new DateTime(nextDate.Year, nextDate.Month, nextDate.Day, 0, 0, 0,
                                                    DateTimeKind.Local);
                        }
                        nextDate += divTime;
                    }
                    // The first receipt is only buffered; it is written later, as the earlier
                    // neighbour of the next receipt.
                    recvList.Add(qmes);
                    return;
                }

                // Gaps are measured against the newest buffered receipt, which may come from the
                // previous call.
                var lastRecv = recvList[recvList.Count - 1];
                var timeSpan = qmes.MeasurementTime - lastRecv.MeasurementTime;

                // The cast truncates, so receipts less than 1 ms apart count as the same time and
                // the newer one replaces the buffered one.
                if ((int)timeSpan.TotalMilliseconds == 0)
                {
                    // 時間間隔０ミリ秒場合は、瞬時上書き保存する。
                    recvList[recvList.Count - 1] = qmes;
                }
                else if ((int)timeSpan.TotalMilliseconds > ProductIoManager.LoggingConfig.IntervalMs)
                {
                    // Fills a gap with copies of the previous receipt, one interval apart. With a
                    // 1000 ms interval, a last receipt at 10:00:00 and a new one at 10:00:03.5, n
                    // = 3500 / 1000 = 3, so copies at 10:00:01 and 10:00:02 come before the new
                    // receipt.
                    var next = lastRecv.MeasurementTime;
                    var n = (int)timeSpan.TotalMilliseconds / ProductIoManager.LoggingConfig.IntervalMs;
                    timeSpan = new TimeSpan(ProductIoManager.LoggingConfig.IntervalMs * 10000L);

                    // 取得間隔より時間が開いている場合は、空隙部分補間データを入れて保存する
                    for (int i = 0; i < n - 1; i++)
                    {
                        next += timeSpan;
                        var outQmes = new QmeasCompletedEventArgs(next, lastRecv.Qmeas,
                                                                  lastRecv.InstrumentStatus, lastRecv.IsDivision,
                                                                  lastRecv.IsLogging);
                        recvList.Add(outQmes);
                    }
                    recvList.Add(qmes);
                }
                else
                {
                    // １このみ追加
                    recvList.Add(qmes);
                }

                // Stays None unless the storage check fails during a split.
                var abortType = LoggingAbortEventArgs.ABORT_TYPE.None;
                // Writes every buffered receipt except the newest, which is kept for the next gap
                // check. A receipt at or after the boundary first closes the current files, saves
                // that folder and opens files in a new one.
                for (int i = 0; i < recvList.Count - 1; i++)
                {
                    // A split happens before the first receipt that is measured at or after the
                    // boundary, so that receipt is the first one written to the new folder.
                    if (ProductIoManager.LoggingConfig.IsDivision && (recvList[i].MeasurementTime >= nextDate))
                    {
                        try
                        {
                            //ディスクの空きがない場合はロギングを中断させる
                            if (!this.IsAvailableStorageGood())
                            {
                                abortType = LoggingAbortEventArgs.ABORT_TYPE.NotEnoughStorage;
                                // On low disk, writing stops at this point. Receipts already
                                // written are removed from the list, so only unwritten receipts
                                // stay in it and are written on the next call or at stop.
                                recvList.RemoveRange(0, i);
                                break;
                            }

                            // 分割するときだけ
                            CloseChannelFiles();
                            // Passing true makes SaveChannelData switch to a new GUID folder after
                            // saving, so the OpenChannelFiles below writes into the new folder.
                            SaveChannelData(true);
                        }
                        catch (Exception)
                        {
                        }
                        // The boundary moves forward by exactly one span even if the data skipped
                        // several spans, so a long gap can cause one split per later receipt until
                        // the boundary catches up.
                        nextDate = (nextDate + divTime);
                        OpenChannelFiles();
                    }
                    SaveChannel(recvList[i]);
                }

                //計測を中断する異常があればイベントを通知して残りのデータ保存はスキップする
                if (abortType != LoggingAbortEventArgs.ABORT_TYPE.None)
                {
                    // After a storage abort the buffer is left as trimmed, and the event lets the
                    // owner stop the session.
                    if (LoggingAborted != null)
                        LoggingAborted(this, new LoggingAbortEventArgs() { Type = abortType });
                }
                else
                {
                    // Only the newest receipt is kept; it was not written in the loop above and
                    // serves as the reference for the next gap.
                    var tempRecv = recvList[recvList.Count - 1];
                    recvList.Clear();
                    recvList.Add(tempRecv);
                }
            }
        }

        /// <summary>
        /// Raised from SetLoggingData on the queue reader thread, not on the UI thread.
        /// </summary>
        public event EventHandler LoggingAborted;

        /// <summary>
        /// Appends one value per logged channel and extends each channel's time range.
        /// </summary>
        private void SaveChannel(QmeasCompletedEventArgs qmes)
        {
            var dt = qmes.MeasurementTime;
            for (int j = 0; j < qmes.Qmeas.Count; j++)
            {
                var data = qmes.Qmeas[j];

                var sensors = data["sensor"] as Dictionary<string, string>;

                var key = string.Format("{0}#{1}#{2}", sensors["model"], sensors["serial"], sensors["ch"]);

                // Reads the value that SetLoggingData or SaveCalcChannel stored; it must be a
                // boxed double.
                var value = (double)data["value2"];
                var exp = data["exp"];

                // Entries that are not ChannelMetaData, for example monitoring-only ChannelMeta
                // objects, have no file and are skipped.
                var item = this.channelModel[key] as ChannelMetaData;
                if (item == null)
                    continue;

                // A start of zero means the channel has no value yet. The first write fixes the
                // start and the interval in seconds, for example 500 ms gives 0.5; every later
                // write only moves the stop time.
                if (item._Time._Start == 0)
                {
                    item._Time._Start = dt.Ticks;
                    item._Time._Stop = item._Time._Start;
                    item._Time._Interval._Interval = (this.ProductIoManager.LoggingConfig.IntervalMs / 1000.0d);
                }
                else
                    item._Time._Stop = dt.Ticks;

                item.WriteValue(value);
            }
        }

        /// <summary>
        /// Evaluates every calculated monitoring channel against the values gathered in this
        /// receipt and appends one row per channel to the receipt, in the same shape as measured
        /// rows.
        /// </summary>
        private void SaveCalcChannel(Dictionary<string, double> channelValue, QmeasCompletedEventArgs qmes)
        {
            double calcValue = 0;

            // The formula engine reads channel values from a static table, so this assignment must
            // come before each evaluation, and calls must not overlap.
            CalcFormula.Calculate.ChannelValues = channelValue;
            foreach (var channel in this.ChannelMetasForMonitor)
            {
                if (channel._Value._Calc._IsCalc)
                {
                    var dic = new Dictionary<string, object>();
                    var sensors = new Dictionary<string, string>();
                    sensors["model"] = channel._Instrument._Model;
                    sensors["serial"] = channel._Instrument._Serial;
                    sensors["ch"] = channel._IdName;
                    dic["sensor"] = sensors;
                    dic["unit"] = channel._Value._Unit;
                    dic["si"] = string.Empty;

                    string specialString = string.Empty;
                    try
                    {
                        // The formula was already expanded in SetCalcChannelIndex; a missing id
                        // name throws and is caught below like a calculation error.
                        calcValue = CalcFormula.Calculate.Value(this.calcForumura[channel._IdName]);
                        if ((double.IsNaN(calcValue)) ||
                            (double.IsInfinity(calcValue)) ||
                            (double.IsNegativeInfinity(calcValue)) ||
                            (double.IsPositiveInfinity(calcValue)))
                        {
                            //NaN等は 特殊値：”--.-”として欠測扱いとして保存する。
                            calcValue = double.Parse(this.ProductIoManager.LoggingConfig.SpecialValueConvertTable["--"]
                                                    , System.Globalization.NumberStyles.Float
                                                    , System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                            specialString = "----";
                        }
                        else
                        {
                            // A finite result is turned into a "G" string and looked up in the
                            // channel's special values, so a result that matches a special code is
                            // shown by its label.
                            var str = calcValue.ToString("G", System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                            if (channel._SpecialValues.ContainsKey(str))
                            {
                                specialString = channel._SpecialValues[str];

                            }
                        }
                    }
                    catch
                    {
                        //計算エラー等は 特殊値：”--.-”として欠測扱いとして保存する。
                        calcValue = double.Parse(this.ProductIoManager.LoggingConfig.SpecialValueConvertTable["--"]
                                                , System.Globalization.NumberStyles.Float
                                                , System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                        specialString = "----";
                    }
                    // The display value is the special label when there is one; "exp" always keeps
                    // the number, so SetLoggingData-style parsing of this row stays numeric.
                    dic["value"] = (string.IsNullOrEmpty(specialString)) ?
                                        calcValue.ToString(System.Globalization.CultureInfo.InvariantCulture.NumberFormat) :
                                        specialString;

                    dic["exp"] = calcValue.ToString(System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                    dic["value2"] = calcValue;

                    // Appending to the receipt's own list makes the calculated rows part of the
                    // buffered receipt, so SaveChannel writes them and subscribers see them.
                    qmes.Qmeas.Add(dic);
                }
            }
        }

        /// <summary>
        /// logging_v2形式のデータを保存する
        /// </summary>
        private void SaveChannelData(bool isNextLogging)
        {
            // ChannelMetaが参照型なのでSerialize/Deserializeで一旦コピる
            var jsonMeta = CommonUtility.ToJson(this.channelStructure.ChannelMetaData);
            // The copy is saved, so aggregates and JSON output do not change the live channel
            // objects that the next folder continues to write to.
            var metaDatas = GetChannelMetaDataList(jsonMeta, this.channelStructure.ChannelMetaData.ToList());

            // Read before any folder reset, so the data are saved into the folder that has just
            // been closed.
            var channelFileName = this.channelStructure.ChannelFileName;

            // 見出しファイルは、コピーを生成して保存する。
            var commonHeaders = this.CommonHeaders.Select(h => new CommonHeader(h, true)).ToList();

            // 計測データ保存(アラーム含む)
            List<string> alarmChannels;
            // Also deletes the folder when the channels hold no data, in which case the alarm
            // channel list comes back empty.
            this.SaveChannelDataInternal(channelFileName, metaDatas, commonHeaders, out alarmChannels);

            // 自動作成設定更新(ディレクトリ、アラームチャンネル追加)
            this.ProductIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Add(this.CommonHeaders[0].Uuid);

            // The closed folder is registered for both CSV and report generation, and its alarm
            // channels are stored under the structure's root dir.
            this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.LoggingDirs.Add(this.CommonHeaders[0].Uuid);
            this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.AlarmChannels[this.channelStructure.RootDir] = alarmChannels;

            // 定期保存チェック作成
            if (this.reportOutputCheck != null)
                this.reportOutputCheck.AddDirectory(this.CommonHeaders[0].Uuid);


            // 自動作成(見出しファイル取得漏れ防止のためCSVも自動作成する)
            this.autoReporterCommonHeaders.Add(new CommonHeader(commonHeaders[0], true));
            // A new GUID per saved folder is passed to the reporter.
            this.autoReportArgs["GennectCalcGuid"] = Guid.NewGuid().ToString();

            // Reporting runs only when the first channel has values; otherwise the registered
            // directories are kept for a later call.
            if (metaDatas.Count != 0 && metaDatas[0]._Data._Count != 0)
            {
                // The end is the last sample plus one interval. Data from 23:00:00 to 23:59:59 at
                // 1000 ms ends at 00:00:00 the next day, so the day check below fires.
                var dStart = DateTime.FromBinary(metaDatas[0]._Time._Start);
                var dEnd = DateTime.FromBinary(metaDatas[0]._Time._Stop)
                            + new TimeSpan(this.ProductIoManager.LoggingConfig.IntervalMs * 10000L);

                this.autoReportArgs["ProductIoManager"] = this.ProductIoManager;
                this.autoReportArgs["GENNECTHEADERMMF"] = this.autoReporterCommonHeaders;
                bool[] reportTemp = new bool[] {
                    this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled,
                    this.ProductIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled,
                    this.ProductIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled,
                    this.ProductIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled,
                };
                    
                // All four auto-generate switches are saved and then turned off, so the following
                // run gets the new folder with none of them enabled.
                this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = false;
                this.ProductIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = false;
                this.ProductIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = false;
                this.ProductIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled = false;

                this.autoReportArgs["GennectLoggingDir"] = this.CommonHeaders[0].Uuid;
                // The per-folder directory argument is present only for this one run.
                this.Controller.CommandRunAutoReporter.Execute(this.autoReportArgs, null);

                this.autoReportArgs.Remove("GennectLoggingDir");
                // Only the CSV switch is restored for now, so the first report that falls due
                // below also produces the CSV.
                this.ProductIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled = reportTemp[3];


                // Periodic reports are checked only when the data crossed midnight or the session
                // is ending.
                if ((dStart.Day != dEnd.Day) || !isNextLogging)
                {
                    // Each mode is tested on its own with only its switch enabled; the "saving
                    // folder" comment below holds for modes that are not due.
                    foreach (ReportOutputCheck.ReportMode mode in Enum.GetValues(typeof(ReportOutputCheck.ReportMode)))
                    {
                        //saveフォルダーが作られるだけで、定期保存が実行されないように設定を無効状態にする。
                        this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = false;
                        this.ProductIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = false;
                        this.ProductIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = false;

                        // The last argument tells the checker whether this is the final save of
                        // the session.
                        if (this.reportOutputCheck.IsPeriod(mode, dStart, !isNextLogging))
                        {
                            switch (mode)
                            {
                                case ReportOutputCheck.ReportMode.Day:
                                    this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = true;
                                    break;
                                case ReportOutputCheck.ReportMode.Weekly:
                                    this.ProductIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = true;
                                    break;
                                case ReportOutputCheck.ReportMode.Monthly:
                                    this.ProductIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = true;
                                    break;
                                default:
                                    break;
                            }

                            // The directories collected for that period are copied into the config
                            // before the reporter runs.
                            this.reportOutputCheck.CopyDirectory(mode, this.ProductIoManager.LoggingConfig);
                            this.Controller.CommandRunAutoReporter.Execute(this.autoReportArgs, null);

                            // After the first due report, the CSV directories are cleared and CSV
                            // is turned off, so later modes in this loop do not produce the CSV
                            // again.
                            this.reportOutputCheck.ClearDirectory(mode);
                            this.ProductIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Clear();
                            this.ProductIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled = false;
                        }
                    }
                }

                //一時的に無効としていた定期保存設定を戻す
                this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = reportTemp[0];
                // All four switches return to the user's values, whatever the periodic loop
                // changed.
                this.ProductIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = reportTemp[1];
                this.ProductIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = reportTemp[2];
                this.ProductIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled = reportTemp[3];

                //下記は定期保存に使う情報
                this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.LoggingDirs.Clear();
                // Report directories and alarm channels are cleared here, and cleared on every
                // call that reaches this block.
                this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.AlarmChannels.Clear();

                //※１分計測で分割しない状態で計測を終了するの場合は計測時間内に定期保存の時間が無いため未出力となる
                //  その場合は日報表、csvファイルの生成をおこなう
                if (this.ProductIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Count != 0)
                {
                    // CSV directories still pending mean no periodic report ran. The reporter is
                    // then run once more with the three report switches off and restored
                    // afterwards.
                    if (this.ProductIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled || this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled)
                    {
                        reportTemp[0] = this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled;
                        reportTemp[1] = this.ProductIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled;
                        reportTemp[2] = this.ProductIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled;

                        this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = false;
                        this.ProductIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = false;
                        this.ProductIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = false;

                        this.Controller.CommandRunAutoReporter.Execute(this.autoReportArgs, null);

                        this.ProductIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = reportTemp[0];
                        this.ProductIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = reportTemp[1];
                        this.ProductIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = reportTemp[2];
                    }
                }

                // Pending CSV directories and queued headers are dropped once the reporter has
                // been given its chance.
                this.ProductIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Clear();
                this.autoReporterCommonHeaders.Clear();
            }

            // GUIDとロギングフォルダを再発行する
            if (isNextLogging)
            {
                // A split moves logging to a new folder; the header's Uuid and Folder follow it,
                // and the next save registers it.
                var newGuid = Guid.NewGuid().ToString();
                this.channelStructure.ResetLoggingFolderPath(CommandArg.GetInstance().GennectRootDir, newGuid);

                this.CommonHeaders[0].Uuid = newGuid;
                this.CommonHeaders[0].Folder = newGuid;
            }
        }

        /// <summary>
        /// 旧コードAutoReportController.GetChannelMetaDataListから移動
        /// </summary>
        /// <param name="jsonMeta"></param>
        /// <param name="srcMetaDatas"></param>
        /// <returns></returns>
        private List<ChannelMetaData> GetChannelMetaDataList(string jsonMeta, List<ChannelMetaData> srcMetaDatas)
        {
            // Builds a list of ChannelMetaData that is independent of the live objects. It is
            // rebuilt from the JSON snapshot, and each entry takes over the data file path and
            // aggregate summaries of the live entry with the same _Id, so the data already written
            // can be read.
            var metaDatas = new List<ChannelMetaData>();

            // ChannelMetaDataはディープコピーしたいので、一度serializeし、再度deserializeしたものを使う
            var skipList = CommonUtility.ToObject<List<ChannelMeta>>(jsonMeta);
            // Entries are matched by _Id; an entry without a live match keeps only what the JSON
            // held.
            for (int i = 0; i < skipList.Count; i++)
            {
                // Base64 処理の時間短縮のため、入力したデータを渡す
                var dest = new ChannelMetaData(skipList[i]);

                // DateTime2Indexのinternalデータ等を消去しないようにマージする
                var src = srcMetaDatas.Find(x => x._Id == dest._Id);
                if (src != null)
                {
                    dest.ChannelDataFile = src.ChannelDataFile;
                    dest.SetAggregateSummaries(src);
                }

                metaDatas.Add(dest);
            }

            return metaDatas;
        }

        /// <summary>
        /// Saves alarm events, channel data and a refreshed header for the folder of
        /// channelFileName. Channels that got an alarm file are reported through alarmChannels.
        /// </summary>
        private void SaveChannelDataInternal(string channelFileName, List<ChannelMetaData> channelMetas, List<CommonHeader> commonHeaders, out List<string> alarmChannels)
        {
            alarmChannels = new List<string>();
            DateTime start, end;
            // With no time range the folder is deleted; a deletion failure is ignored and nothing
            // else is written.
            if (!this.GetStartEndDateTime(channelMetas, out start, out end))
            {
                try
                {
                    // The structure is deleted by the directory of the channel file.
                    ChannelStructure.DeleteChannelStructure(Path.GetDirectoryName(channelFileName));
                }
                catch (Exception) { }
                return;
            }

            // アラームの保存
            var alarms = this.SystemManager.GetAlarmManager().GetAlarmList(start);

            // ロギング期間内のみ取り出す
            var alarmDatas = new List<Brilavel.SmartSite.MainObject.ClassAlarmData>();
            // The alarm manager returns alarms from the start time on; only those within start and
            // end, both included, are kept.
            foreach (var a in alarms)
            {
                if ((a.AlarmDate < start) || (a.AlarmDate > end)) continue;
                alarmDatas.Add(a);
            }

            // Channels are matched to combine items by channel id, model and serial; channels
            // without a match still get summaries but no alarm file.
            var items = this.GENNECTXSSU_Combine.MeasItemCombineList;
            foreach (var channel in channelMetas)
            {
                // 統計情報算出
                channel.SetAggrSummary();

                // MeasItemCombineTableを生成同時に測定アイテムと対応を取る
                var ii = items.FindIndex(x => ((x.ChId == channel._IdName) && (x.Model == channel._Instrument._Model) && (x.Serial == channel._Instrument._Serial)));
                if (ii < 0) continue;

                var item = items[ii];

                // 該当アラームのみ取りだして保存
                var alms = alarmDatas.FindAll(x => ((x.ComID == item.ComID) && (x.MemberIndex == item.MeasMemberIndex)));
                // A channel with no alarms in range gets no alarm file and is not listed as an
                // alarm channel.
                if (alms == null || alms.Count == 0)
                    continue;

                var eventBaseList = new List<EventBase>();
                foreach (var a in alms)
                {
                    // Each alarm is placed at the data index that matches its time in that
                    // channel.
                    var dataIndex = channel.DateTime2Index(a.AlarmDate.ToBinary());
                    eventBaseList.Add(this.ConvertAlarmData(channel.SpecialPlotValues, channel._Id, dataIndex, a));

                }

                // JSON化(Alarm_v2_plot.json)
                string alarmText = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonNetSerializer.Serialize(eventBaseList, Newtonsoft.Json.Formatting.None);
                try
                {
                    // The alarm file lives next to the channel's data file and is overwritten each
                    // time; a write failure leaves that channel out of alarmChannels.
                    using (StreamWriter sw = new StreamWriter(Path.Combine(Path.GetDirectoryName(channel.ChannelDataFile), BRILAVEL.GENNECT.One.TimeSeries.Common.Constant.ChannelEventFileName), false, Encoding.UTF8))
                    {
                        sw.Write(alarmText);
                    }

                    alarmChannels.Add(channel._Id);
                }
                catch (Exception)
                {
                }
            }


            // 計測データをJSON化、保存
            // chdata.json
            CommonUtility.SaveJsonToFile(channelMetas, channelFileName);


            // 見出しファイルで記録温度を更新
            try
            {
                // GROUP_VALについて
                // ロギング中のデータ取得はGroupingを行かないため毎回初期値が帰ってくる
                var c = commonHeaders[0];
                // The header sent over IPC takes its comment from the recorded range, for example
                // "2020-01-01 10:00:00 - 2020-01-01 10:59:59", and the same comment is copied into
                // the first stored header.
                var newHeader = new CommonHeader(
                                        "logging_v2",
                                        start.ToString("yyyy-MM-dd HH:mm:ss"),
                                        c.Folder,
                                        c.Title,
                                        string.Format("{0} - {1}", start.ToString("yyyy-MM-dd HH:mm:ss"), end.ToString("yyyy-MM-dd HH:mm:ss")),
                                        c.Model,
                                        c.Serial,
                                        c.Instrument,
                                        new List<string>(),
                                        new List<string>(),
                                        new List<string>(),
                                        new List<string>(),
                                        "");
                newHeader.Uuid = c.Folder;
                c.Comment = newHeader.Comment;

                string errMsg;
                // A send failure is reported only through errMsg, which is ignored here, and any
                // exception in this block is swallowed.
                this.SendCommonHeader(new List<CommonHeader> { newHeader }, out errMsg);
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Turns one alarm record into an alarm event at the given data index. Times are formatted
        /// with milliseconds. Recovery and recognized times are set only when they differ from
        /// DATE_START, which marks an unset date.
        /// </summary>
        private AlarmEvent ConvertAlarmData(
                                Dictionary<string, string> specialPlotValues, 
                                string channelID,
                                long dataIndex, 
                                Brilavel.SmartSite.MainObject.ClassAlarmData alarmData)
        {
            var DATE_START = (new DateTime(1899, 12, 30, 0, 0, 0));
            string TIME_FORMAT = "yyyy-MM-dd HH:mm:ss.fff";

            var alarmCondition = new AlarmCondition();
            alarmCondition.ConditionType = (AlarmConditionType)alarmData.AlarmType;
            alarmCondition.AlarmTime = alarmData.AlarmDate.ToString(TIME_FORMAT);
            if (alarmData.RecoveryDate != DATE_START)
                alarmCondition.RecoveryTime = alarmData.RecoveryDate.ToString(TIME_FORMAT);

            if (alarmData.RecognizedDate != DATE_START)
                alarmCondition.RecognizedTime = alarmData.RecognizedDate.ToString(TIME_FORMAT);

            try
            {
                alarmCondition.Value = CommonUtility.ToDoublePrecision(alarmData.Value);
            }
            catch
            {
                alarmCondition.Value = alarmData.Value;
            }

            double temp;
            // A numeric text value is looked up by its "G" string in the channel's special plot
            // values, and an unknown value gets an empty label. Text that is not a number is
            // labelled "BAR".
            if (double.TryParse(alarmData.strValue, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture.NumberFormat, out temp))
            {
                var search = temp.ToString("G", System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                if (specialPlotValues.ContainsKey(search))
                {
                    alarmCondition.StrSpecialValue = specialPlotValues[search];
                }
                else
                    alarmCondition.StrSpecialValue = string.Empty;
            }
            else
            {
                alarmCondition.StrSpecialValue = "BAR";
            }

            try
            {
                alarmCondition.HiValue = CommonUtility.ToDoublePrecision(alarmData.HiValue);
            }
            catch
            {
                alarmCondition.HiValue = alarmData.HiValue;
            }

            try
            {
                alarmCondition.LoValue = CommonUtility.ToDoublePrecision(alarmData.LoValue);
            }
            catch
            {
                alarmCondition.LoValue = alarmData.LoValue;
            }

            alarmCondition.AlarmCondVersion = alarmData.Version;
            alarmCondition.DefaultUnit = alarmData.DefaultUnitStr;
            alarmCondition.PrefixUnit = alarmData.ExpUnitStr;

            // The event id is empty; the event is tied to the channel by channelID and to its
            // position by dataIndex.
            var evnet = new AlarmEvent(string.Empty, channelID, dataIndex, alarmCondition, alarmData.Comment);

            return evnet;
        }

        /// <summary>
        /// Takes the time range from the first channel only and returns false when the list is null
        /// or empty or when that channel has no values. On false, start and end are both the
        /// current time.
        /// </summary>
        private Boolean GetStartEndDateTime(List<ChannelMetaData> metaDatas, out DateTime start, out DateTime end)
        {
            var now = DateTime.Now;
            start = now;
            end = now;
            if (metaDatas == null || metaDatas.Count == 0)
            {
                return false;
            }

            foreach (ChannelMetaData metaData in metaDatas)
            {
                //データ数が0を許容する
                if (metaData._Time._Start == 0 && metaData._Time._Stop == 0)
                {
                    return false;
                }

                // Start and stop hold DateTime ticks written by SaveChannel.
                start = new DateTime(metaData._Time._Start);
                end = new DateTime(metaData._Time._Stop);

                return true;
            }

            return false;
        }

        /// <summary>
        /// Wraps the headers in an IPC message for the dispatcher created in Initiate. An exception
        /// returns false with its message in errMsg.
        /// </summary>
        private bool SendCommonHeader(List<CommonHeader> headers, out string errMsg)
        {
            errMsg = string.Empty;

            try
            {
                IpcCommonHeaderMessage commonHeaderMessage =
                       new IpcCommonHeaderMessage(this.IpcGuidDispatcher, headers);

                this.Dispatcher.SendMessage(commonHeaderMessage);
            }
            catch (Exception ex)
            {
                errMsg = ex.Message;
                return false;
            }
            return true;
        }


        /// <summary>
        /// 計測データ対象情報を設定する
        /// </summary>
        /// <param name="key"></param>
        /// <param name="unit"></param>
        private void UpdateMeasurementUnit(string key, string unit, string aux_unit, ChannelMeta item)
        {
            // A reading without a unit changes nothing, so prefixes are learned only from readings
            // that also carry a unit.
            if (string.IsNullOrEmpty(unit))
            {
                return;
            }

            // The first non-empty unit wins for the whole session; later, different units are
            // ignored.
            if (this.channelUnit[key] == string.Empty)
            {
                if ((unit ?? string.Empty) != string.Empty)
                {
                    item._Value._Unit = unit;
                    this.channelUnit[key] = unit;
                }
            }

            // The prefix is also taken once. Its resolution change is applied once, so resolution
            // 2 with prefix "k" becomes 5 and stays 5 on later readings.
            if (this.channelPrefix[key] == string.Empty)
            {
                if ((aux_unit ?? string.Empty) != string.Empty)
                {
                    item._Value._UnitPrefix = aux_unit;
                    this.channelPrefix[key] = aux_unit;

                    var res = this.GetLoggingResolution(this.channelPrefix[key], item._Value._Resolution);
                    item._Value._Resolution = res;
                }
            }

            var uu = string.Format("{0}{1}", this.channelPrefix[key], this.channelUnit[key]);
            // The combined text is fixed at its first non-empty value. If the unit is seen before
            // the prefix, it keeps the unit alone, for example "V" rather than "mV".
            if ((this.channelPrefixUnit[key] == string.Empty) && (uu != string.Empty))
            {
                this.channelPrefixUnit[key] = uu;
            }
        }

        /// <summary>
        /// Adds the prefix's exponent to the default: "m" with 4 gives 1. An unknown prefix returns
        /// the default unchanged.
        /// </summary>
        private int GetLoggingResolution(string unitPrefix, int defaultResolution)
        {
            int resolution = defaultResolution;
            if (!UNIT_PREFIX_RESULUTION_OFFESET.ContainsKey(unitPrefix))
            {
                return resolution;
            }

            resolution += UNIT_PREFIX_RESULUTION_OFFESET[unitPrefix];
            return resolution;
        }

        /// <summary>
        /// ストップイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="args"></param>
        private void M_logging_StopLoggingComeleted(object sender, LoggingCompletedEventArgs args)
        {
            // Detaching first keeps this final flush from running twice for one session.
            this.Logging.StopLoggingComeleted -= M_logging_StopLoggingComeleted;

            // Closing the queue lets the reader finish the items left and exit; the wait gives up
            // after 30 seconds and the code then goes on.
            this.WorkQueueCtrl.CompleteAdding();

            // タスクスレッドの停止待ち（タイムアウト値）
            this.ReadTaskCtrl.Wait(30000);

            if (this.IsLogging)
            {
                // Writes every buffered receipt, including the newest one that SetLoggingData
                // always holds back.
                for (int i = 0; i < recvList.Count; i++)
                {
                    SaveChannel(recvList[i]);
                }

                CloseChannelFiles();
                // false means this is the last save: no new folder is created, and due periodic
                // reports are checked.
                SaveChannelData(false);
            }
        }
        /// <summary>
        /// Stores the value under every alias of the given id, but only if some formula references
        /// that id.
        /// </summary>
        private void SetCalcChannnelValue(string id, double value, Dictionary<string, double> channelValue)
        {
            if (!this.idxToChannel.ContainsKey(id))
                return;

            foreach (var kvp in this.channelToIdx)
            {
                if (kvp.Value == id)
                {
                    channelValue[kvp.Key] = value;
                }
            }
        }
        #endregion

        /// <summary>
        /// 指定の計測器のチャンネルリストを取得する
        /// </summary>
        /// <remarks>
        /// *** 注意!!! ***
        /// ・ロギング中にプロパティ画面を開くことはないので、アクセス競合は考慮しない
        /// ・チャンネル名が「（共通）」等で判断できないので、モデル型番+シリアルで判断する
        /// </remarks>
        /// <param name="modelSerial"></param>
        /// <returns></returns>
        public List<ChannelInfo> GetSelectedChannelsByModelSerial(string modelSerial)
        {
            // Returns the stored list of the first matching entry; "CALC#999999999" returns a copy
            // of the calculated channels when there are any; otherwise an empty list.
            var temp = new Dictionary<string, List<ChannelInfo>>();
            if (this.SelectedChannels != null
                && ClassHelper.ContainsModelSerial(this.SelectedChannels, modelSerial, out temp))
                return temp.Values.First();

            if (modelSerial == "CALC#999999999" && this.CalcChannels.Count != 0)
                return new List<ChannelInfo>(this.CalcChannels);

            return new List<ChannelInfo>();
        }

        /// <summary>
        /// False until the first QMeasure creates a logging object, and false again once the object
        /// reports that it has stopped.
        /// </summary>
        public bool IsLoggingStarted
        {
            get
            {
                if (this.Logging == null)
                    return false;
                return this.Logging.IsStarted;
            }
        }

        /// <summary>
        /// ダッシュボードを明示的に閉じる場合の処理(外部アプリから)
        /// </summary>
        /// <param name="executedByUser">【QMeasStop呼出し実態が分かる場合】UI上で操作してユーザが明示的に閉じる場合はTrue、それ以外はFalse</param>
        public bool ClosingProc(bool executedByUser = true, bool useCheckBox = true)
        {
            // User closes ask for confirmation first; other closes stop at once with the stored
            // choice about stopping the instruments.
            var setting = MonitoringLibrary.XSetting.DashboardLoggingUserSetting.GetInstance();

            if (executedByUser)
            {
                var msg = string.Empty;
                // Without a checkbox the message text stays empty, and the stored choice is forced
                // to false below.
                if (useCheckBox)
                    msg = MonitoringLibrary.Properties.Resources.Txt_Logging_StopInstruments;

                var chkboxstate = setting.IsStopInstruments ? PluginContract.Helper.MessageBoxWithCheckbox.MessageCheckBoxState.Checked : PluginContract.Helper.MessageBoxWithCheckbox.MessageCheckBoxState.UnChecked; var dlg = new PluginContract.Helper.MessageBoxWithCheckbox(MonitoringLibrary.Properties.Resources.Txt_MonitorStoppedOKCANCEL, MonitoringLibrary.Properties.Resources.Txt_Information, msg, chkboxstate, MessageBoxButtons.OKCancel, MessageBoxIcon.Information);
                dlg.StartPosition = FormStartPosition.CenterParent;
                // Cancel returns false and leaves the session running and the setting unchanged.
                if (dlg.ShowDialog(this.View) == DialogResult.Cancel)
                    return false;

                if (useCheckBox)
                    setting.IsStopInstruments = dlg.IsChecked;
                else
                    setting.IsStopInstruments = false;

                setting.Save();

                // The choice is saved before stopping, so the next close without the user gets the
                // same choice.
                QMeasStop(setting.IsStopInstruments);
            }
            else
                QMeasStop(setting.IsStopInstruments);


            return true;
        }

        #region 外部アプリケーション向けの関数

        /// <summary>
        /// 指定された製品エントリを設定する
        /// </summary>
        /// <param name="_products"></param>
        /// <param name="_loggingConfiguration"></param>
        public void SetProducts(ProductList _products
                                , Dictionary<string, object> _loggingConfiguration
                                , ProductIoManager productIoManager
                                , bool isLogging
                                , List<CommonHeader> commonHeaders
                                , List<BRILAVEL.GENNECT.One.TimeSeries.Model.ChannelMeta> channelMetas)
        {
            // The current product list is emptied before it is replaced, so the new list must be a
            // separate instance or it ends up empty. This must run before QMeasStart, which reads
            // all the values set here.
            this.Products.Products.Clear();
            this.Products = _products;
            this.LoggingConfig = _loggingConfiguration;
            this.ProductIoManager = productIoManager;
            this.IsLogging = isLogging;
            this.CommonHeaders = commonHeaders;
            this.ChannelMetasForMonitor = channelMetas;

            var channelTable = new Dictionary<string, Dictionary<string, string>>();
            foreach (var product in this.Products.Products)
            {
                var channels = product.CommonConfiguration["channels"] as Dictionary<string, string>;
                channelTable.Add(string.Format("{0}#{1}", product.Model, product.Serial), channels);
            }
        }

        /// <summary>
        /// 測定間隔情報を取得
        /// </summary>
        /// <returns></returns>
        public MonitoringLibrary.XAccess.Logging.LInterval GetInterval()
        {
            // Only the hour, minute and second parts are returned: 90500 ms gives "0", "1", "30".
            // Milliseconds are dropped, and days are dropped from 24 hours on.
            TimeSpan span = new TimeSpan(0, 0, 0, 0, this.IntervalMs);
            return new MonitoringLibrary.XAccess.Logging.LInterval()
            {
                Hh = span.Hours.ToString(),
                Mm = span.Minutes.ToString(),
                Ss = span.Seconds.ToString(),
            };
        }

        public CommonUtility.TimeResolutionAbs GetTimeResolution()
        {
            // Intervals under 1000 ms select Millisec_10; all others select Millisec.
            if (this.IntervalMs < 1000)
                return CommonUtility.TimeResolutionAbs.Millisec_10;

            return CommonUtility.TimeResolutionAbs.Millisec;
        }

        #endregion

        #region xml 保存用
        /// <summary>
        /// 計測する機器の情報をXMLファイルから読み込む
        /// </summary>
        public void LoadInstrumentsChannels(Brilavel.SmartSite.MainObject.ClassSystemManager SystemManager, MainViewController mainViewController)
        {
            // A missing, unreadable or empty instruments file leaves the repository, ProductInfos
            // and channel selections unchanged.
            var lanList = LoadInstrumentsXML(SystemManager);
            if (lanList == null)
                return;

            if (lanList.Count == 0)
                return;

            var modelIconDict = mainViewController.GetMapModelDeviceIcon();
            foreach (var manualLan in lanList)
            {
                var l = manualLan;
                // The icon is the one whose key is the first that the instrument name starts with;
                // with no match, the Unknown icon is used.
                l.IconCandidateList = (modelIconDict.Where(mi => manualLan.Instrument.StartsWith(mi.Key))).Count() > 0
                                        ? new List<System.Drawing.Icon>() { modelIconDict.Where(mi => manualLan.Instrument.StartsWith(mi.Key)).First().Value }
                                        : new List<System.Drawing.Icon>();
                l.IconObj = (l.IconCandidateList.Count > 0) ? l.IconCandidateList[0] : MonitoringLibrary.Properties.Resources.Unknown;

                // A non-empty repository entry with the same instrument and serial is updated; any
                // other instrument is added at the bottom.
                var ll = mainViewController.Model.RepositoryInterface.LanRepository.Where(item => !item.IsEmpty
                                                                                                        && item.Instrument == manualLan.Instrument
                                                                                                        && item.Serial == manualLan.Serial).ToList();
                if (ll != null && ll.Count > 0)
                {
                    MonitoringHelper.UpdateMonitoring(
                                                mainViewController.Model.RepositoryInterface,
                                                BRILAVEL.GENNECT.One.Common.Model.EInstInterface.LAN,
                                                manualLan);

                }
                else
                {
                    mainViewController.Model.RepositoryInterface.AddToBottom(manualLan);
                }

            }
            // Each loaded instrument becomes a product description with a LAN connection and an
            // empty common configuration.
            this.ProductInfos = lanList.Select(l => new Dictionary<string, object>
            {
                { "company", l.Vendor },
                { "model", l.Instrument },
                { "serial", l.Serial },
                { "version", l.Version },
                { "connection", new ConnectionLan(l.Ip, l.Port, l.Uuid, l.Mac, l.Instrument, false) },
                { "commonConfiguration", new Dictionary<string, object>() },
            }).ToList();

            var channelRepo = new MonitoringChannelRepository();

            // Channel selections are loaded after the instruments, from the same settings source.
            this.SelectedChannels = channelRepo.LoadSelectedChannelsXML(SystemManager);
            this.CalcChannels = channelRepo.LoadCalcChannelsXML(SystemManager);
        }
        /// <summary>
        /// 計測する機器の情報をXMLファイルに保存する
        /// </summary>
        public void SaveInstrumentsChannels(Brilavel.SmartSite.MainObject.ClassSystemManager SystemManager)
        {
            //  機器設定
            this.SaveInstrumentsXML(SystemManager);
            // Saves the instruments first, then the selected and calculated channels.
            var channelRepo = new MonitoringChannelRepository();
            channelRepo.SaveSelectedChannelsXML(SystemManager, this.SelectedChannels);
            channelRepo.SaveCalcChannelsXML(SystemManager, this.CalcChannels);
        }

        public void UpdateInstrumentsChannels()
        {
            // Subscribers rebuild module settings; the event is raised directly, so at least one
            // handler must be attached.
            this.RemakeModuleSettingNotify();
        }


        /// <summary>
        /// 指定した計測器の情報をXMLファイルに保存する
        /// </summary>
        /// <param name="_SystemManager"></param>
        public void SaveInstrumentsXML(Brilavel.SmartSite.MainObject.ClassSystemManager _SystemManager
                                        , Boolean fBackup = true)
        {
            try
            {
                // Writes Instruments to instruments.xml in the model/channel settings folder.
                var filename = System.IO.Path.Combine(_SystemManager.GetModelChSettingsPath(false), "instruments.xml");

                // With backups on, the old file is copied to the "prev" backup before writing and
                // the new file to the "same" backup after writing.
                if (fBackup)
                    this.FileBackUp(_SystemManager, filename, typeof(List<LanInterface>), true);

                System.Runtime.Serialization.DataContractSerializer serializer = new System.Runtime.Serialization.DataContractSerializer(typeof(List<LanInterface>));
                System.Xml.XmlWriterSettings settings = new System.Xml.XmlWriterSettings();
                // UTF-8 without a byte order mark; errors are written to the console and not
                // passed to the caller.
                settings.Encoding = new System.Text.UTF8Encoding(false);
                System.Xml.XmlWriter writer = System.Xml.XmlWriter.Create(filename, settings);
                serializer.WriteObject(writer, this.Instruments);

                writer.Close();

                if (fBackup)
                    this.FileBackUp(_SystemManager, filename, typeof(List<LanInterface>));
            }

            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }

        /// <summary>
        /// Copies an existing, openable file into the backup tree and returns whether the copy
        /// succeeded. A missing file returns false; an empty file returns false only in the "prev"
        /// case.
        /// </summary>
        public bool FileBackUp(Brilavel.SmartSite.MainObject.ClassSystemManager _SystemManager
                                , string _FileName
                                , Type _type
                                , Boolean fPrev = false)
        {
            //  指定したタイプの情報としてデータが存在するか調べる。
            if (!File.Exists(_FileName))
            {
                return false;
            }

            try
            {
                FileInfo test = new FileInfo(_FileName);
                if (test.Length <= 0)
                {
                    if (fPrev)
                    {
                        return false;
                    }
                }
            }
            catch (Exception e)
            {
                System.Console.WriteLine("Error:" + e.Message);
            }

            //  指定されたtypeかどうかFileフォーマットチェック
            System.Xml.XmlReader reader = null;
            try
            {
                // Only opening the file as XML is tested; the reader is closed again at once, and
                // a failure to open returns false.
                reader = System.Xml.XmlReader.Create(_FileName);

            }
            catch (Exception e)
            {
                Console.WriteLine("Error:" + e.Message);
                return false;
            }
            finally
            {
                //  チェック完了
                if (reader != null)
                    reader.Close();
            }

            //  バックアップファイル名を算出する。
            var bkFileRet = true;
            try
            {
                // The backup folder is created as needed, and an older backup of the same name is
                // overwritten.
                var bkFilename = this.BackupFileName(_SystemManager, _FileName, fPrev);
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(bkFilename));
                File.Copy(_FileName, bkFilename, true);
            }
            catch (Exception e)
            {
                Console.WriteLine(_FileName + "backupに失敗" + e.Message);
                bkFileRet = false;
            }
            return bkFileRet;
        }

        private string BackupFileName(Brilavel.SmartSite.MainObject.ClassSystemManager _SystemManager, string _Filename, Boolean _fPrev = false)
        {
            var path = _SystemManager.GetModelChSettingsPath(false);
            // The program's folder, where the module lists live (ModuleSystem.AppPathYen); a host
            // without an entry assembly (a test runner) has it too.
            var exePath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(System.IO.Path.DirectorySeparatorChar, '\\');
            // The settings path is made relative to the program folder. With settings at
            // "<base>\Settings\Model", the "prev" backup of instruments.xml goes to
            // "<base>\backup\prev\Settings\Model\instruments.xml".
            var targetpath = path.Replace(exePath, "").Trim(new Char[] { '\\', System.IO.Path.DirectorySeparatorChar });
            var backParh = "";
            var targetFile = System.IO.Path.GetFileName(_Filename);

            // "prev" holds the file as it was before a write, and "same" holds it as written.
            if (_fPrev)
            {
                backParh = System.IO.Path.Combine("backup", "prev");
                return System.IO.Path.Combine(exePath, backParh, targetpath, targetFile);
            }

            backParh = System.IO.Path.Combine("backup", "same");
            return System.IO.Path.Combine(exePath, backParh, targetpath, targetFile);
        }

        // Xmlによるロード＆セーブ
        /// <summary>
        /// 指定した計測器の情報をXMLファイルから読み込む
        /// </summary>
        public List<LanInterface> LoadInstrumentsXML(Brilavel.SmartSite.MainObject.ClassSystemManager _SystemManager)
        {
            try
            {
                var filename = Path.Combine(_SystemManager.GetModelChSettingsPath(false), "instruments.xml");
                // Returns null when the file is missing or any read or deserialization step fails,
                // so callers cannot tell these cases apart.
                if (!System.IO.File.Exists(filename))
                    return null;

                System.Runtime.Serialization.DataContractSerializer settings = new System.Runtime.Serialization.DataContractSerializer(typeof(List<LanInterface>));
                System.Xml.XmlReader reader = System.Xml.XmlReader.Create(System.IO.Path.Combine(filename));
                List<LanInterface> data = (List<LanInterface>)settings.ReadObject(reader); reader.Close();

                return data;
            }
            catch
            {
                return null;
            }
        }
        #endregion

        #region スレッド間競合回避処理

        /// <summary>
        /// 製品情報を更新する
        /// </summary>
        /// <param name="_productInfo"></param>
        public void UpdateProduct(List<Dictionary<string, object>> _productInfo)
        {
            // Replaces the product descriptions with the caller's list as given.
            this.ProductInfos = _productInfo;
        }

        public void UpdateCalcChannels(List<ChannelCalcInfo> _calcChannels)
        {
            // A null list becomes an empty list, so GetSelectedChannelsByModelSerial can always
            // count CalcChannels.
            this.CalcChannels = _calcChannels ?? new List<ChannelCalcInfo>();
        }

        /// <summary>
        /// 選択チャンネル情報を更新する
        /// </summary>
        /// <param name="_selectedChannels"></param>
        public void UpdateSelectedChannels(Dictionary<string, List<ChannelInfo>> _selectedChannels)
        {
            // The dictionary is stored as given; null makes GetSelectedChannelsByModelSerial skip
            // the lookup and fall through to the calculated and empty cases.
            this.SelectedChannels = _selectedChannels;
        }

        public void ChangeChChannelsInfo(Brilavel.SmartSite.MainObject.ClassSystemManager _SystemManager)
        {
        }
        #endregion
    }
}
