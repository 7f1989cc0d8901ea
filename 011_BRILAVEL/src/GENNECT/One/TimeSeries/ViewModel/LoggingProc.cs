/*
 * Runs one logging session as a process-wide singleton. Connect stores the product manager and
 * starts an IPC dispatcher, and Start builds per-channel lookup tables and launches two background
 * workers. The first worker runs the logging engine, whose measurement events are queued into a
 * blocking collection. The second drains that queue, writes values and formula-channel results
 * into channel files, rotates files at division boundaries and runs the auto reporter on each
 * save. Connect must precede Start because Start reads the stored product manager. SetCommonHeader
 * and SetLatestChannel must also have been called before any save, because saving reads the header
 * list and LatestChannel.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.XLogging;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Dispatchers;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Model.EventArg;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula;
using BRILAVEL.GENNECT.One.TimeSeries.Model.Utility;
using Newtonsoft.Json.Linq;
using LoggingConfiguration = BRILAVEL.GENNECT.Communication.XLogging.ProductIoManager.LoggingConfiguration;

namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    /// <summary>
    /// ロギング処理を行います。
    /// </summary>
    public sealed class LoggingProc
    {
        #region [ Define ]
        /// <summary>
        /// Process name handed to the IPC GUID receiver built in Connect.
        /// </summary>
        private const string GennectOneName = "GennectOne";
        /// <summary>
        /// Name shared by the IPC dispatcher and its GUID, also set up in Connect.
        /// </summary>
        private const string DispatcherName = "TimeSeriesViewer";
        #endregion

        #region [ Field ]
        /// <summary>
        /// Created eagerly when the type initializes; GetInstance returns this one object, and the
        /// private constructor blocks any other instance.
        /// </summary>
        private static readonly LoggingProc LoggingProcValue = new LoggingProc();

        /// <summary>
        /// Maps a unit prefix to the power-of-ten offset that GetLoggingResolution adds to a
        /// resolution. Lookups use the default ordinal comparer, so "M" and "m" are separate keys.
        /// A prefix missing from the table leaves the resolution unchanged.
        /// </summary>
        private static readonly Dictionary<string, int> UNIT_PREFIX_RESULUTION_OFFESET = new Dictionary<string, int>()
        {
            { "T", 12 },
            { "G", 9 },
            { "M", 6 },
            { "k", 3 },
            { "", 0 },
            { "m", -3 },
            { "u", -6 },
            { "n", -9 },
            { "p", -12 },
            { "f", -15 },
        };

        /// <summary>
        /// Supplied by SetCommonHeader. Element 0 is read through the CommonHeader property, and
        /// its Uuid and Folder are replaced each time a file rotation saves data.
        /// </summary>
        private List<CommonHeader> commonHeaders;

        /// <summary>
        /// Set by Connect and read by nearly every method for the logging configuration: intervals,
        /// timeouts, division span, special-value table and auto-report flags.
        /// </summary>
        private ProductIoManager productIoManager;

        private Logging logging;

        private BackgroundWorker backgroundLoggingWorker;

        private BackgroundWorker backgroundReciveWorker;

        /// <summary>
        /// Taken from the engine's stop-completed event and forced to false when the writer aborts.
        /// It decides whether LoggingTerminate is raised when the writer worker ends.
        /// </summary>
        private bool isStoppedByUser;

        /// <summary>
        /// One-shot timer that raises LoggingUpdate. Its Elapsed handler re-arms it unless
        /// loggingStop is set.
        /// </summary>
        private System.Timers.Timer loggingTimer;

        /// <summary>
        /// One-shot timer that raises LoggingTraceUpdate at the monitor interval. Like
        /// loggingTimer, it is re-armed by its own handler.
        /// </summary>
        private System.Timers.Timer monitorTimer;

        /// <summary>
        /// Raised only for the duration of MonitorStop, so a timer handler that is running at that
        /// moment does not re-arm its timer.
        /// </summary>
        private volatile bool loggingStop;

        /// <summary>
        /// Becomes true only after a save that does not continue into a new file, such as the
        /// terminate save.
        /// </summary>
        private volatile bool loggingSaveComplete;

        /// <summary>
        /// Created at the start of each writer run. It tracks the saved directories and decides
        /// when daily, weekly and monthly reports are due.
        /// </summary>
        private Model.ReportOutputCheck reportOutputCheck;

        private ProductList productList = new ProductList();

        /// <summary>
        /// Unbounded producer/consumer queue. The engine's QmeasCompleted handler adds to it, and
        /// the writer worker takes from it with a timeout.
        /// </summary>
        private BlockingCollection<QmeasCompletedEventArgs> blockLogging = new BlockingCollection<QmeasCompletedEventArgs>();

        /// <summary>
        /// Keyed by instrument model, serial and channel IdName joined with "#". The writer builds
        /// the same key from each sensor dictionary to find the target channel.
        /// </summary>
        private Dictionary<string, ChannelTimeSeriesExperiment> channelModel = new Dictionary<string, ChannelTimeSeriesExperiment>();

        /// <summary>
        /// Per-channel combined prefix and unit text. An empty string means no axis label has been
        /// seen yet; the first non-empty value triggers the Y-axis reset event.
        /// </summary>
        private Dictionary<string, string> channelPrefixUnit = new Dictionary<string, string>();

        /// <summary>
        /// First non-empty measurement unit received per channel. Later, different units for that
        /// channel are ignored.
        /// </summary>
        private Dictionary<string, string> channelUnit = new Dictionary<string, string>();

        /// <summary>
        /// First unit prefix accepted per channel. It drives the resolution adjustment once.
        /// </summary>
        private Dictionary<string, string> channelPrefix = new Dictionary<string, string>();

        private Stopwatch monitorStopWatch = new Stopwatch();

        /// <summary>
        /// Formula-channel IdName mapped to its formula after ExpandFormula, which was given the
        /// full map of formula channels. Calculate.Value evaluates these strings.
        /// </summary>
        private Dictionary<string, string> calcForumura = new Dictionary<string, string>();

        /// <summary>
        /// Channel id mapped to the alias a formula uses for it. SetCalcChannnelValue only tests
        /// this for membership.
        /// </summary>
        private Dictionary<string, string> idxToChannel = new Dictionary<string, string>();

        /// <summary>
        /// Formula alias mapped to channel id. It is scanned to find every alias that must receive
        /// a measured value.
        /// </summary>
        private Dictionary<string, string> channelToIdx = new Dictionary<string, string>();

        /// <summary>
        /// Argument bag passed to RunAutoReporter.Execute. Start fills the fixed entries, and each
        /// save adds session entries and removes the directory entry again.
        /// </summary>
        private Dictionary<string, object> autoReportArgs = new Dictionary<string, object>();
        #endregion

        #region [ IpcCommunication ]

        private GENNECT.One.Common.IpcCommunication.Guids.IpcGuidReceiver ipcGuidReceiver;

        private GENNECT.One.Common.IpcCommunication.Guids.IpcGuidDispatcher dispatcherId;

        private GENNECT.One.Common.IpcCommunication.Dispatchers.Dispatcher dispatcher;

        /// <summary>
        /// Gets ロギング開始時の時間情報。
        /// </summary>
        public BRILAVEL.GENNECT.One.Common.Model.CommonHeader CommonHeader
        {
            // Throws NullReferenceException until SetCommonHeader has supplied a list, and
            // ArgumentOutOfRangeException if that list is empty.
            get { return this.commonHeaders[0]; }
        }
        public LatestChannel LatestChannel { get; set; }

        public ProductIoManager LoggingInformation { get; set; }

        /// <summary>
        /// Path.Combine with a single argument returns it as given. The relative path is joined
        /// with the ApplicationData folder only when SaveLatestChannel writes the file.
        /// </summary>
        private string loggingLatestChannelFileName = Path.Combine(@"BRILAVEL E.E. CORPORATION\BRILAVEL GENNECT One\LoggingLatestChannel.json");

        #endregion

        #region [ Event ]

        /// <summary>
        /// ロギングを開始した時に発生するイベント。
        /// </summary>
        public event EventHandler LoggingStart;

        /// <summary>
        /// ロギング中止ボタン押下可能にした時に発生するイベント。
        /// </summary>
        public event EventHandler LoggingEnable;
        
        /// <summary>
        /// ロギングを停止した時に発生するイベント。
        /// </summary>
        public event EventHandler LoggingStop;

        /// <summary>
        /// ロギング中のデータを更新する時に発生するイベント。
        /// </summary>
        public event EventHandler LoggingUpdate;

        /// <summary>
        /// ロギングのモニタ値を更新する時に発生するイベント。
        /// </summary>
        public event EventHandler LoggingTraceUpdate;
        /// <summary>
        /// ロギング完了した時に発生するイベント。
        /// </summary>
        public event EventHandler LoggingTerminate;

        /// <summary>
        /// 軸目盛を初期化する
        /// </summary>
        public event EventHandler LoggingInitAxisY;

        #endregion

        #region [ Method ]

        /// <summary>
        /// Private so that GetInstance is the only way to reach the shared instance.
        /// </summary>
        private LoggingProc()
        {
        }

        /// <summary>
        /// このクラスのインスタンスを取得します。
        /// </summary>
        /// <returns>このクラスのインスタンス。</returns>
        public static LoggingProc GetInstance()
        {
            return LoggingProcValue;
        }

        public void SetLatestChannel(string mmfName)
        {
            // Replaces LatestChannel with the state loaded under the given name. SaveLatestChannel
            // later updates its InfoMap and writes it to disk, so this must run before the writer
            // finishes.
            this.LatestChannel = LatestChannel.LoadFromTmp(mmfName);
        }

        /// <summary>
        /// Polled by callers to learn whether the final, non-rotating save has run.
        /// </summary>
        public bool LoggingSaveComplete
        {
            get
            {
                return this.loggingSaveComplete;
            }
        }

        /// <summary>
        /// Collects copies of the headers of each saved file until an auto-report run that reaches
        /// the end of SaveChannelData clears it.
        /// </summary>
        private List<CommonHeader> autoReporterCommonHeaders = new List<CommonHeader>();

        /// <summary>
        /// 終了処理
        /// </summary>
        public void SaveLoggingDataOnTerminate(bool isAsync)
        {
            // Saves with isNextLogging false, so no new folder is prepared and loggingSaveComplete
            // becomes true.
            this.SaveChannelData(false, isAsync);
        }

        /// <summary>
        /// Stores the product manager before the try block, so it stays set even when the rest
        /// fails. Any exception from copying products or starting the dispatcher is returned as
        /// errMsg with false.
        /// </summary>
        public bool Connect(int processId, ProductIoManager productIoManager, out string errMsg)
        {
            errMsg = string.Empty;

            this.productIoManager = productIoManager;

            try
            {
                foreach (var p in this.productIoManager.ProductInfoList)
                {
                    // Registers each product in productList, which the engine's Start, Stop and
                    // the stop-completed handler all use.
                    this.productList.AddProduct(p.Company, p.Model, p.Serial, p.Version, p.Connection, p.CommonConfiguration);
                }

                this.ipcGuidReceiver = new GENNECT.One.Common.IpcCommunication.Guids.IpcGuidReceiver(processId, GennectOneName);
                this.dispatcherId = new GENNECT.One.Common.IpcCommunication.Guids.IpcGuidDispatcher(DispatcherName);
                this.dispatcher = new GENNECT.One.Common.IpcCommunication.Dispatchers.Dispatcher(DispatcherName, this.ipcGuidReceiver);

                // The dispatcher must be started here, because SendCommonHeader and
                // SendIpcTerminate send through it.
                this.dispatcher.Start();
            }
            catch (Exception ex)
            {
                errMsg = ex.Message;
                return false;
            }

            return true;
        }

        public void SetCommonHeader(List<CommonHeader> commonHeaders)
        {
            this.commonHeaders = commonHeaders;
        }

        /// <summary>
        /// ロギング時間をIPC通信で送信する
        /// </summary>
        /// <returns>ok/ng</returns>
        public bool SendCommonHeader(List<BRILAVEL.GENNECT.One.Common.Model.CommonHeader> headers, out string errMsg)
        {
            errMsg = string.Empty;

            try
            {
                // Wraps the headers with this viewer's dispatcher GUID so the receiver can tell
                // the sender.
                var send = new IpcCommonHeaderMessage(this.dispatcherId, headers);
                this.dispatcher.SendMessage(send);
            }
            catch (Exception ex)
            {
                errMsg = ex.Message;
                DebugPrint.Trace("SendHeader exception {0}", ex.Message);
                return false;
            }

            return true;
        }

        /// <summary>
        /// ロギングを開始する
        /// </summary>
        /// <returns>ロギング開始が成功したかどうか</returns>
        public bool Start()
        {
            // All setup runs inside one try block, so any failure is logged and reported as false.
            // Objects created before the failure stay in place. The lookup tables are not cleared
            // first, so a repeated Start overwrites entries key by key.
            try
            {
                var wmodel = WaveViewerModel.GetInstance();
                var testCalculetionChannels = new Dictionary<string, string>();
                var calcTestControlList = new List<ChannelTimeSeriesExperiment>();

                // creates channel dictionary
                foreach (var ch in wmodel.ChannelRepositorys.Channels)
                {
                    // Example: model "X1", serial "100" and IdName "CH2" give "X1#100#CH2". Sensor
                    // entries must produce exactly this string to be written.
                    var key = ch.Meta._Instrument._Model + "#" + ch.Meta._Instrument._Serial + "#" + ch.Meta._IdName;
                    ch.Meta.SetLoggingMode();
                    this.channelModel[key] = ch;
                    // The empty strings are the "not seen yet" markers that UpdateMeasurementUnit
                    // tests.
                    this.channelPrefixUnit[key] = string.Empty;
                    this.channelPrefix[key] = string.Empty;
                    this.channelUnit[key] = string.Empty;

                    if (ch.Meta._Value._Calc._IsCalc == true)
                    {
                        calcTestControlList.Add(ch);

                        // Keyed by IdName, while the alias maps below are keyed by alias and by
                        // id.
                        testCalculetionChannels[ch.Meta._IdName] = ch.Meta._Value._Calc._Formula;

                        foreach (var info in ch.Meta._Value._Calc._Channels)
                        {
                            this.channelToIdx[info._Alias] = info._Id;

                            this.idxToChannel[info._Id] = info._Alias;
                        }
                    }
                }

                foreach (var expr in testCalculetionChannels)
                {
                    // Each formula is expanded against the full map of formula channels before it
                    // is stored for Calculate.Value.
                    this.calcForumura[expr.Key] = Check.ExpandFormula(expr.Value, testCalculetionChannels);
                }

                this.autoReportArgs["GennectRootDir"] = CommandArg.GetInstance().GennectRootDir;
                this.autoReportArgs["GennectGuid"] = CommandArg.GetInstance().GennectGuid.ToString();
                this.autoReportArgs["UiLanguage"] = CommandArg.GetInstance().UiLanguage;

                // logging process
                this.logging = new Logging(this.productIoManager.LoggingConfig.IntervalMs, 
                                          this.productIoManager.LoggingConfig.IntervalMonitorMs,
                                          this.productIoManager.LoggingConfig.Duration,
                                          0,
                                          new System.Threading.CancellationTokenSource());
                   
                this.logging.QmeasCompleted += this.Logging_QmeasCompleted;
                this.logging.StartupLoggingCompleted += this.Logging_StartupLoggingCompleted;
                this.logging.StopLoggingComeleted += this.Logging_StopLoggingComeleted;

                this.backgroundLoggingWorker = new BackgroundWorker();
                this.backgroundLoggingWorker.DoWork += this.BackgroundLoggingWorker_DoWork;
                this.backgroundLoggingWorker.RunWorkerCompleted += this.BackgroundLoggingWorker_RunWorkerCompleted;
                // Runs the engine on its own thread; its completion handler stops both timers.
                this.backgroundLoggingWorker.RunWorkerAsync();

                this.backgroundReciveWorker = new BackgroundWorker();
                this.backgroundReciveWorker.WorkerSupportsCancellation = true;
                this.backgroundReciveWorker.DoWork += this.BackgroundReciveWorker_DoWork;
                // Cancellation support is required because Logging_StopLoggingComeleted, the abort
                // paths and a file-open failure all call CancelAsync on this worker.
                this.backgroundReciveWorker.RunWorkerAsync();

                // Both timers start disabled and one-shot. The writer starts them when the first
                // record of a file arrives.
                this.loggingTimer = new System.Timers.Timer(this.productIoManager.LoggingConfig.IntervalMs);
                this.loggingTimer.Enabled = false;
                this.loggingTimer.AutoReset = false;
                this.loggingTimer.Elapsed += this.LoggingTimer_Elapsed;

                this.monitorTimer = new System.Timers.Timer(this.productIoManager.LoggingConfig.IntervalMonitorMs);
                this.monitorTimer.Enabled = false;
                this.monitorTimer.AutoReset = false;
                this.monitorTimer.Elapsed += this.MonitorTimer_Tick;
            }
            catch (Exception e)
            {
                DebugPrint.Trace("Start exception {0}", e.Message);
                return false;
            }
            
            return true;
        }

        /// <summary>
        /// ロギングを停止する
        /// </summary>
        public bool DisConnect(bool isStopInstrument = false)
        {
            try
            {
                // Timers are stopped before the engine, so no update events fire while it shuts
                // down.
                this.MonitorStop();
                // Loggingインスタンスに更新用のデータが残っていると解放に数秒かかる
                // 更新周期でしか解放の機会がないので、終了前にMonitor周期で停止する
                this.logging.Stop(this.productList, isStopInstrument);
                // The writer ends only after the stop-completed handler requests cancellation and
                // the queue is empty, so this polls every 500 ms until then.
                while (this.backgroundReciveWorker.IsBusy)
                {
                    System.Threading.Thread.Sleep(500);
                }
            }
            catch (Exception e)
            {
                DebugPrint.Trace("DisConnect exception {0}", e.Message);
                return false;
            }

            return true;
        }
        
        /// <summary>
        /// GennectOneRunnerにデータ取得完了を通知する
        /// </summary>
        public bool SendIpcTerminate()
        {
            try
            {
                // Tells the peer process that data acquisition has finished; the call then blocks
                // for one second after sending.
                var message = new IpcCommandMessage(this.dispatcherId, "TERMINATION");
                this.dispatcher.SendMessage(message);
                System.Threading.Thread.Sleep(1000);
            }
            catch (Exception e)
            {
                DebugPrint.Trace("DisConnect exception {0}", e.Message);
                return false;
            }

            return true;
        }

        /// <summary>
        /// 現在時刻からタイムインデックスを求める
        /// </summary>
        /// <param name="currentTick">測定開始からの経過時間</param>
        /// <param name="startTick">ロギング開始からの経過時間</param>
        /// <param name="intervalMs">ロギング周期[ms]</param>
        /// <returns>タイムインデックス</returns>
        private long GetTimeIndex(long currentTick, long startTick, int intervalMs)
        {
            // A zero start, or a current tick not after the start, yields index 0.
            if (startTick == 0 || currentTick <= startTick)
            {
                return 0;
            }

            var diffTs = new TimeSpan(currentTick - startTick);
            // Example: a difference of 25,000,000 ticks is 2500 ms. With a 1000 ms interval that
            // is 2.5, which rounds away from zero to 3.
            return (long)Math.Round(diffTs.TotalMilliseconds / intervalMs, MidpointRounding.AwayFromZero);
        }

        /// <summary>
        /// ロギングタイマー
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event arg</param>
        private void LoggingTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            // Runs on a thread-pool thread, so subscribers must marshal to the UI themselves.
            this.LoggingUpdate?.Invoke(this, e);

            if (this.loggingStop == false)
            {
                this.loggingTimer.Start();
            }
        }

        /// <summary>
        /// モニタリングタイマー
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event arg</param>
        private void MonitorTimer_Tick(object sender, System.Timers.ElapsedEventArgs e)
        {
            // The trace refresh is skipped while records are still queued, so the display is not
            // refreshed while the writer is behind.
            if (this.blockLogging.Count == 0)
            {
                this.LoggingTraceUpdate?.Invoke(this, new EventArgs());
            }
            
            if (this.loggingStop == false)
            {
                this.monitorTimer.Start();
            }
        }

        /// <summary>
        /// ロギングスレッド
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event arg</param>
        private void BackgroundLoggingWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                // FwInfo conpacctionRead does not recognize an instrument as connected with warmup time
                System.Threading.Thread.Sleep(1000);

                // Starts the engine with the product list, value-type measurements and the
                // configured connect and receive timeouts. When this returns or throws, the
                // completed handler stops the timers.
                this.logging.Start(this.productList, LoggingConst.MeasurementValueType.Value, productIoManager.LoggingConfig.TimeoutConnectMs, productIoManager.LoggingConfig.TimeoutReceiveMs);
            }
            catch (Exception ex)
            {
                DebugPrint.Trace("BackgroundLoggingWorker_DoWork exception {0}", ex.Message);
            }
        }

        /// <summary>
        /// ロギング中止
        /// </summary>
        private void MonitorStop()
        {
            // The flag is set only while the timers are stopped, so a later first record can start
            // them again.
            this.loggingStop = true;
            this.loggingTimer.Stop();
            this.monitorTimer.Stop();
            this.loggingStop = false;
        }

        /// <summary>
        /// ロギングスレッド終了
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event arg</param>
        private void BackgroundLoggingWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            this.MonitorStop();
        }

        /// <summary>
        /// ロギング終了イベント
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="args">event arg</param>
        private void Logging_StopLoggingComeleted(object sender, LoggingCompletedEventArgs args)
        {
            // Recorded before anything else so the writer's terminate logic sees how logging
            // ended. Errors from closing products are ignored, so cancellation of the writer is
            // still requested.
            this.isStoppedByUser = args.IsStoppedByUser;

            try
            {
                this.productList.Close();
            }
            catch
            {
                // Do nothing
            }

            // The writer keeps draining the queue and exits only once it is empty.
            this.backgroundReciveWorker.CancelAsync();

        }

        /// <summary>
        /// ロギング完了タイマー
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event arg</param>
        private void Logging_QmeasCompleted(object sender, QmeasCompletedEventArgs e)
        {
            // Only enqueues, so the engine's thread is not held up by file I/O.
            this.blockLogging.TryAdd(e);
        }

        /// <summary>
        /// チャンネルファイルオープン
        /// </summary>
        private bool OpenChannelFiles()
        {
            // The storage mode is read from the first channel, so at least one channel is
            // required. Each-file mode opens every channel separately and stops at the first
            // failure; otherwise one shared structure is opened.
            var firstCh = this.channelModel.FirstOrDefault();
            if (firstCh.Value.Meta._Data._Direct._DataChannelType == Constant.ChannelTypeEachFile)
            {
                // different file opened.
                foreach (var ch in this.channelModel)
                {
                    if (ch.Value.Meta.WriteOpen() == false)
                    {
                        // not more
                        return false;
                    }
                }
            }
            else
            {
                if (ChannelSameIO.LoggingOpen(WaveViewerModel.GetInstance().ChannelStructure) == false)
                {
                    // not more
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// チャンネルファイルクローズ
        /// </summary>
        private void CloseChannelFiles()
        {
            // Closes files in the same mode that OpenChannelFiles used, again decided by the first
            // channel.
            var firstCh = this.channelModel.FirstOrDefault();
            if (firstCh.Value.Meta._Data._Direct._DataChannelType == Constant.ChannelTypeEachFile)
            {
                // different file opened.
                foreach (var ch in this.channelModel)
                {
                    ch.Value.Meta.WriteClose();
                }
            }
            else
            {
                ChannelSameIO.Close();
            }
        }

        /// <summary>
        /// 空き容量がロギングを継続できるかチェックする
        /// </summary>
        /// <returns>ロギングを継続できる場合はtrue</returns>
        private bool IsAvailableStorageGood()
        {
            double freeSpaceMb;
            // If free space cannot be read, logging is allowed to continue.
            if (GennectOneUtility.GetAvailableDiskSpaceMB(out freeSpaceMb) == false)
            {
                return true;
            }

            // Exactly 512 MB counts as insufficient; at least 512.01 MB is needed.
            return freeSpaceMb > 512;
        }

        /// <summary>
        /// ロギング値書込みスレッド
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event arg</param>
        private void BackgroundReciveWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // Pending logging records. After each write pass only the newest stays, so the next
            // record can be checked for duplicates and gaps against it.
            var recvList = new List<QmeasCompletedEventArgs>();
            var channelValue = new Dictionary<string, double>();

            // 次のロギング開始時間
            var next_date = DateTime.Now;

            // 分割時間間隔
            TimeSpan dev_time = new TimeSpan(0);
            // Counts accepted logging records in the current file. It is reset to 1 after a
            // rotation; the value 1 makes the loop raise the start events and start the timers.
            var recv_counts = 0L;

            this.reportOutputCheck = new Model.ReportOutputCheck(productIoManager.LoggingConfig);

            // The split span comes from the first non-zero field among minute, hour and day.
            // Example: minute 15 gives 15 minutes even if hour is also set.
            if (productIoManager.LoggingConfig.IsDivision)
            {
                if (productIoManager.LoggingConfig.SpanDivision.Minute != 0)
                {
                    dev_time = new TimeSpan(0, productIoManager.LoggingConfig.SpanDivision.Minute, 0);
                }
                else if (productIoManager.LoggingConfig.SpanDivision.Hour != 0)
                {
                    dev_time = new TimeSpan(productIoManager.LoggingConfig.SpanDivision.Hour, 0, 0);
                }
                else
                {
                    dev_time = new TimeSpan(productIoManager.LoggingConfig.SpanDivision.Day, 0, 0, 0);
                }
            }

            // 取り出し待ち時間
            var takeTimeoutMs = productIoManager.LoggingConfig.IntervalMonitorMs / 5;
            if (takeTimeoutMs <= 0)
            {
                takeTimeoutMs = 1;
            }
            else if (takeTimeoutMs > 1000)
            {
                takeTimeoutMs = 1000;
            }
           
            // カレントのチャンネルファイルを作成する
            if (this.OpenChannelFiles() == false)
            {
                // Only requests cancellation; the loop leaves the next time the queue is found
                // empty.
                this.backgroundReciveWorker.CancelAsync();
            }

            // ロギングで日報作成したリスト
            productIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Clear();
            productIoManager.LoggingConfig.AutoGenerateReportSetting.LoggingDirs.Clear();
            LoggingAbortEventArgs.ABORT_TYPE abortStatus = LoggingAbortEventArgs.ABORT_TYPE.NONE;
            var extSetting = productIoManager.LoggingConfig.LoggingConfigExtSetting;
            
            for (; ; )
            {
                QmeasCompletedEventArgs e2 = null;

                // e2が取れないとき：
                // ロギング値書込みスレッドが停止命令をうけている
                // → Loggingが終了し、そのあとロギング値書込みスレッドが止まる
                // ブロッキングで止まっていることのチェック
                if (!this.blockLogging.TryTake(out e2, takeTimeoutMs))
                {
                    if (this.backgroundReciveWorker.CancellationPending == true)
                    {
                        // スレッド終了要求
                        break;
                    }

                    // 他のスレッドが完了を知らせるまでずっと回っている
                    continue;
                }

                // Monitor-only records refresh live values and are not written to files or
                // counted.
                if (e2.IsLogging == false)
                {
                    this.LoggingMonitorValue(e2, channelValue);
                    continue;
                }

                // Start gating applies only until the first record is accepted. A rejected record
                // hits continue before recv_counts is incremented, so the check repeats for the
                // next one.
                if (recv_counts == 0L &&
                    extSetting.SpecifyingStart != LoggingConfiguration.StartStopOperation.None)
                {
                    var compTime = extSetting.StartTime;
                    switch(extSetting.SpecifyingStart)
                    {
                        case LoggingConfiguration.StartStopOperation.Time:
                            // 絶対時間
                            if (e2.MeasurementTime < compTime)
                            {
                                continue;
                            }
                            break;
                        case LoggingConfiguration.StartStopOperation.Datum:
                            {
                                // 基準時間から
                                var diff = new TimeSpan(productIoManager.LoggingConfig.IntervalMs * 10000L);
                                if (e2.MeasurementTime < compTime + diff)
                                {
                                    continue;
                                }
                            }
                            break;
                    }
                    
                    // With gating active, normal reference and division on, the boundary is
                    // rebased on the first accepted record's time instead of the worker's start
                    // time.
                    if (extSetting.ChangeRefTime == LoggingConfiguration.ChangeReferenceTime.Normal &&
                        productIoManager.LoggingConfig.IsDivision == true)
                    {
                        next_date = e2.MeasurementTime;

                        if (productIoManager.LoggingConfig.SpanDivision.Minute != 0)
                        {
                            // Floors to a multiple of the span. Example: 10:37 with a 15-minute
                            // span gives 37 / 15 = 2, then 2 * 15 = 30, so 10:30.
                            next_date = new DateTime(next_date.Year, next_date.Month, next_date.Day, next_date.Hour, next_date.Minute / dev_time.Minutes * dev_time.Minutes, 0, DateTimeKind.Local);
                        }
                        else if (productIoManager.LoggingConfig.SpanDivision.Hour != 0)
                        {
                            // Example: 14:20 with a 6-hour span gives 14 / 6 = 2, then 12, so
                            // 12:00.
                            next_date = new DateTime(next_date.Year, next_date.Month, next_date.Day, next_date.Hour / dev_time.Hours * dev_time.Hours, 0, 0, DateTimeKind.Local);
                        }
                        else
                        {
                            next_date = new DateTime(next_date.Year, next_date.Month, next_date.Day, 0, 0, 0, DateTimeKind.Local);
                        }
                    }
                }

                recv_counts++;
                // The list is empty only for the first accepted record of the session, since every
                // write pass keeps one record.
                if (recvList.Count == 0)
                {
                    recvList.Add(e2);
                    if (extSetting.ChangeRefTime == LoggingConfiguration.ChangeReferenceTime.Normal)
                    {
                        if (productIoManager.LoggingConfig.IsDivision == true)
                        {
                            if (productIoManager.LoggingConfig.SpanDivision.Minute != 0)
                            {
                                // Repeats the floor in case no start gating ran, in which case
                                // next_date still holds the worker's start time.
                                next_date = new DateTime(next_date.Year, next_date.Month, next_date.Day, next_date.Hour, next_date.Minute / dev_time.Minutes * dev_time.Minutes, 0, DateTimeKind.Local);
                            }
                            else if (productIoManager.LoggingConfig.SpanDivision.Hour != 0)
                            {
                                next_date = new DateTime(next_date.Year, next_date.Month, next_date.Day, next_date.Hour / dev_time.Hours * dev_time.Hours, 0, 0, DateTimeKind.Local);
                            }
                            else
                            {
                                next_date = new DateTime(next_date.Year, next_date.Month, next_date.Day, 0, 0, 0, DateTimeKind.Local);
                            }
                            // Moves to the next boundary. Example: 10:30 plus 15 minutes gives
                            // 10:45 as the first split.
                            next_date += dev_time;
                        }
                    }
                    else
                    {
                        // 全チャンネル共通にチャンネルファイルへ書き込めない問題への対応
                        // ロギングスレッド側でダミーデータを追加する
                        dev_time = new TimeSpan(1, 0, 0, 0);
                        if (extSetting.ChangeRefTime == LoggingConfiguration.ChangeReferenceTime.Time)
                        {
                            // Today's date at the reference time or the start time, depending on
                            // the setting.
                            next_date = new DateTime(
                                                next_date.Year,
                                                next_date.Month,
                                                next_date.Day, 
                                                extSetting.RefTime.Hour, extSetting.RefTime.Minute, extSetting.RefTime.Second,
                                                DateTimeKind.Local);
                        }
                        else
                        {
                            next_date = new DateTime(
                                                next_date.Year,
                                                next_date.Month,
                                                next_date.Day,
                                                extSetting.StartTime.Hour, extSetting.StartTime.Minute, extSetting.StartTime.Second,
                                                DateTimeKind.Local);
                        }
                        // Example: if it is 09:00 now and the time-of-day is 08:00, the boundary
                        // moves to 08:00 tomorrow.
                        if (next_date <= DateTime.Now)
                        {
                            next_date += dev_time;
                        }
                    }
                }
                else
                {
                    var e1 = recvList[recvList.Count - 1];

                    // 二回目以降は、ロギング値書込みスレッドにためたQmeasCompletedEventArgsのリストより、
                    // ロギング値書込みスレッドが停止している間に前のデータ収集のQmeasCompletedEventArgsがあるかをチェック
                    var diff_tick = e2.MeasurementTime - e1.MeasurementTime;
                    // The cast truncates, so records less than 1 ms apart count as the same time
                    // and the newer one replaces the older.
                    if ((int)diff_tick.TotalMilliseconds == 0)
                    {
                        // 同じ時間が来たら置き換える
                        recvList[recvList.Count - 1] = e2;
                    }
                    else if ((int)diff_tick.TotalMilliseconds > productIoManager.LoggingConfig.IntervalMs)
                    {
                        // instrument slow, resend the previous data on timeout

                        var time = e1.MeasurementTime;
                        // Example: interval 1000 ms and gap 3500 ms give diff 3, so two copies of
                        // the previous values are inserted at +1 s and +2 s before the new record.
                        // A gap of 1999 ms gives diff 1 and no copies.
                        var diff = (int)diff_tick.TotalMilliseconds / productIoManager.LoggingConfig.IntervalMs;
                        // diff_tick is reused here as one interval in ticks.
                        diff_tick = new TimeSpan(productIoManager.LoggingConfig.IntervalMs * 10000L);
                        for (var i = 0; i < diff - 1; i++)
                        {
                            time += diff_tick;
                            var e3 = new QmeasCompletedEventArgs(time, e1.Qmeas, e1.InstrumentStatus, e1.IsDivision, e1.IsLogging);
                            recvList.Add(e3);
                        }

                        recvList.Add(e2);
                    }
                    else 
                    {
                        // 加える(1 + IntervalMs > measurement >= 0)
                        recvList.Add(e2);
                    }
                }
                
                // 値が読めると、処理可能時間がわかるので、もし、重要な書込みタイミング（分割時間など）であれば書かないといけない
                if (recvList.Count > 1)
                {
                    // ここまで来ているときは、たまったQmeasCompletedEventArgsのリストに二つ以上の要素がある。
                    // 最後の要素は次回に残す

                    var tmp = false;

                    for (var i = 0; i < recvList.Count - 1; i++)
                    {
                        var recvData = recvList[i];
                        var dt = recvData.MeasurementTime;
                        channelValue.Clear();
                        for (var j = 0; j < recvData.Qmeas.Count; j++)
                        {
                            var resItem = recvData.Qmeas[j];
                            // Each result item is a dictionary holding "sensor", "value", "exp",
                            // "unit" and "si"; the sensor entry supplies model, serial and ch for
                            // the key.
                            var sensor = resItem["sensor"] as Dictionary<string, string>;

                            // モデル名 + シリアル番号 + インスタンス番号
                            var key = sensor["model"] + "#" + sensor["serial"] + "#" + sensor["ch"];

                            var value = resItem["value"] as string;
                            var express = resItem["exp"] as string;
                            var unit = resItem["unit"] as string;
                            var aux_unit = resItem["si"] as string;

                            double tmpvalue;
                            // A non-numeric "value" is looked up in SpecialValueConvertTable. A
                            // missing or null entry falls back to the table's "--" entry, and the
                            // mapped text must parse as a double.
                            if (!double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out tmpvalue))
                            {
                                var strValue = string.Empty;
                                if(productIoManager.LoggingConfig.SpecialValueConvertTable.ContainsKey(value))
                                {
                                    strValue = productIoManager.LoggingConfig.SpecialValueConvertTable[value];
                                    if (strValue == null)
                                    {
                                        strValue = productIoManager.LoggingConfig.SpecialValueConvertTable["--"];
                                    }
                                }
                                else
                                {
                                    strValue = productIoManager.LoggingConfig.SpecialValueConvertTable["--"];
                                }
                                tmpvalue = double.Parse(strValue, NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                try
                                {
                                    // When "value" is numeric, the number stored is parsed from
                                    // "exp"; if "exp" does not parse, the "--" entry is used
                                    // instead.
                                    tmpvalue = double.Parse(express, NumberStyles.Float, CultureInfo.InvariantCulture);
                                }
                                catch
                                {
                                    tmpvalue = double.Parse(productIoManager.LoggingConfig.SpecialValueConvertTable["--"], NumberStyles.Float, CultureInfo.InvariantCulture);
                                }
                            }
                            
                            // Every sensor key must exist in channelModel, because the indexer
                            // throws for an unknown key; the null test only covers stored nulls.
                            var data = this.channelModel[key];
                            if (data != null)
                            {
                                // Feeds the value to every formula alias bound to this channel id,
                                // before any formula channel is evaluated.
                                this.SetCalcChannnelValue(data.Meta._Id, tmpvalue, channelValue);

                                // The first write sets start and stop to the record time and the
                                // interval in seconds (1000 ms gives 1.0). Later writes only move
                                // the stop time forward.
                                if (data.Meta._Time._Start == 0)
                                {
                                    // start time
                                    data.Meta._Time._Start = dt.Ticks;
                                    data.Meta._Time._Stop = data.Meta._Time._Start;
                                    data.Meta._Time._Start_100ps_999999900ps = 0;
                                    data.Meta._Time._Stop_100ps_999999900ps = 0;
                                    data.Meta._Time._Interval._Interval = productIoManager.LoggingConfig.IntervalMs / 1000.0;

                                    // aggregate
                                    var aggData = data.Meta._Data._Aggr._List.Find(x => x._Level == 0);
                                    if (aggData != null)
                                    {
                                        aggData._ElementLength = 8;
                                    }
                                }
                                else
                                {
                                    // stop time
                                    data.Meta._Time._Stop = dt.Ticks;
                                }

                                // The display entry in the first wave view for this channel; units
                                // and bounds are mirrored into it.
                                var chData = WaveViewerViewModel.GetInstance().Model.LayoutMeta.Wave[0].ChannelData.ChannelDictionary[data.Meta._Id];

                                // UnitPrefixの設定：logging_v3.jsonにUnitPrefixはサポートされない。
                                // 計測測器から受信して、保存する。
                                // 単位が初めて会う場合は、UnitPrefixを新規設定する。
                                // prefixには、"kΩ"などはサポートされない。
                                this.UpdateMeasurementUnit(key, unit, aux_unit, ref tmp, chData, data);
                                
                                // The value is written after the unit update, and the bounds are
                                // copied into the layout afterwards so the display follows the
                                // written data.
                                data.Meta.WriteValue(tmpvalue);

                                // update upper/lower
                                chData.MetaInfo.Upper = data.Meta._Value._Upper;
                                chData.MetaInfo.Lower = data.Meta._Value._Lower;
                            }
                        }

                        // Evaluates and writes formula channels for the same timestamp once all
                        // sensors of the record are applied.
                        this.SaveCalcChannel(dt, channelValue);
                    }
                    
                    if (tmp == true)
                    {
                        // Raised without waiting, so the writer is not held up by the axis reset.
                        this.LoggingInitAxisY?.BeginInvoke(this, new EventArgs(), null, null);
                    }

                    // 最新値を残す
                    var lastData = recvList[recvList.Count - 1];
                    // Keeps only the newest record, which also keeps recvList from being empty
                    // after the first record.
                    recvList.Clear();
                    recvList.Add(lastData);

                    // terminate  - 終了時間が指定されていない場合は何もしない
                    if (extSetting.SpecifyingEnd != LoggingConfiguration.StartStopOperation.None)
                    {
                        // Datum ends at the first record at or after EndTime. Otherwise the end is
                        // one interval earlier; example: EndTime 12:00:00 with 1000 ms stops at
                        // the first record at or after 11:59:59.
                        if (extSetting.SpecifyingEnd == LoggingConfiguration.StartStopOperation.Datum)
                        {
                            if (lastData.MeasurementTime >= extSetting.EndTime)
                            {
                                break;
                            }
                        }
                        else
                        {
                            var diff = new TimeSpan(productIoManager.LoggingConfig.IntervalMs * 10000L);
                            if (lastData.MeasurementTime >= extSetting.EndTime - diff)
                            {
                                break;
                            }
                        }
                    }

                    // Rotates the file: stop event, close files, stop timers, one-second pause,
                    // disk check, save with a new folder, advance the boundary, reopen. It returns
                    // false after setting an abort reason, clearing isStoppedByUser and cancelling
                    // the worker.
                    Func<bool, bool> add = (add2) =>
                    {
                        if (LoggingStop != null)
                        {
                            LoggingStop.Invoke(this, new EventArgs());
                        }

                        this.CloseChannelFiles();

                        this.MonitorStop();

                        System.Threading.Thread.Sleep(1000);

                        if (!this.IsAvailableStorageGood())
                        {
                            abortStatus = LoggingAbortEventArgs.ABORT_TYPE.LIMIT_OVER_AVAILABLE_STORAGE;
                            this.isStoppedByUser = false;
                            this.backgroundReciveWorker.CancelAsync();
                            return false;
                        }

                        // チャンネルファイルを保存する
                        this.SaveChannelData(true, true);

                        // カレントのチャンネルファイルを作成する
                        if (add2)
                        {
                            next_date += dev_time;
                        }
                        // Resetting to 1 makes the end of this iteration raise LoggingStart and
                        // LoggingEnable again and restart the timers for the new file.
                        recv_counts = 1;
                        if (this.OpenChannelFiles() == false)
                        {
                            abortStatus = LoggingAbortEventArgs.ABORT_TYPE.FILE_OPEN_ERROR;
                            this.isStoppedByUser = false;
                            this.backgroundReciveWorker.CancelAsync();
                            return false;
                        }

                        return true;
                    };

                    // 振り分け処理
                    if (extSetting.ChangeRefTime == LoggingConfiguration.ChangeReferenceTime.Normal)
                    {
                        if (productIoManager.LoggingConfig.IsDivision == true && lastData.MeasurementTime >= next_date)
                        {
                            if (add(true) == false)
                            {
                                break;
                            }
                        }
                    }
                    else
                    {
                        if (extSetting.ChangeRefTime != LoggingConfiguration.ChangeReferenceTime.Normal
                            && lastData.MeasurementTime >= next_date)
                        {
                            if (add(true) == false)
                            {
                                break;
                            }
                        }
                    }
                }

                // After a cancellation request the loop still drains the queue and leaves only
                // when it is empty.
                if (this.backgroundReciveWorker.CancellationPending == true)
                {
                    if (this.blockLogging.Count == 0)
                    {
                        break;
                    }
                }
                else
                {
                    // Runs only on the first accepted record of each file, because recv_counts
                    // moves past 1 on the next one.
                    if (recv_counts == 1)
                    {
                        if (this.LoggingStart != null)
                        {
                            this.LoggingStart(this, new EventArgs());
                        }

                        // 初回データが読めると、ロギング終了ボタンを有効にする
                        this.loggingTimer.Start();
                        this.monitorTimer.Start();
                        // LoggingEnable is invoked without a null check, so it needs a subscriber
                        // at this point.
                        this.LoggingEnable(this, new EventArgs());
                    }
                }
            }

            // ABORT処理なしで終了した場合にのみ
            if (abortStatus == LoggingAbortEventArgs.ABORT_TYPE.NONE)
            {
                // Writes the carried-over records, closes files and stores the latest channel
                // state. An abort skips this, since files were already closed and saved by the
                // rotation step.
                this.SaveLatestChannel(recvList);
            }

            // Terminate events are raised only when logging did not end by user request.
            if (!this.isStoppedByUser)
            {
                var option = GennectOneCommonUserSetting.LoadSetting();
                // Stop action 0 means power is not left on; any other value sets the flag passed
                // as Tag.
                var isLeavingPower = (option.Logging.InstrumentStopAction == 0) ? false : true;
                if (abortStatus == LoggingAbortEventArgs.ABORT_TYPE.NONE)
                {
                    if (isLeavingPower == true)
                    {
                        // With power left on, the event carries LoggingAbortEventArgs with type
                        // NONE and Tag true; otherwise plain EventArgs are sent.
                        this.LoggingTerminate?.Invoke(this, new LoggingAbortEventArgs()
                        {
                            Type = LoggingAbortEventArgs.ABORT_TYPE.NONE,
                            Tag = isLeavingPower
                        });
                    }
                    else
                    {
                        this.LoggingTerminate?.Invoke(this, new EventArgs());
                    }
                }
                else
                {
                    // On an abort the reason (low storage or file-open failure) and the power flag
                    // go out together.
                    this.LoggingTerminate?.Invoke(this, new LoggingAbortEventArgs()
                    {
                        Type = abortStatus,
                        Tag = isLeavingPower
                    });
                }
            }
        }

        /// <summary>
        /// ロギング中のモニタ処理を行う
        /// </summary>
        /// <param name="qmeasCompletedEventArgs">ロギング情報</param>
        /// <param name="channelValue">計算チャンネル演算テーブル</param>
        private void LoggingMonitorValue(QmeasCompletedEventArgs qmeasCompletedEventArgs, Dictionary<string, double> channelValue)
        {         
            // Uses the same value parsing as the writer but only sets LoggingValue. It does not
            // touch file times, units or files.
            channelValue.Clear();
            for (var j = 0; j < qmeasCompletedEventArgs.Qmeas.Count; j++)
            {
                var resItem = qmeasCompletedEventArgs.Qmeas[j];
                var sensor = resItem["sensor"] as Dictionary<string, string>;

                // モデル名 + シリアル番号 + インスタンス番号
                var key = sensor["model"] + "#" + sensor["serial"] + "#" + sensor["ch"];

                var value = resItem["value"] as string;
                var express = resItem["exp"] as string;
                var unit = resItem["unit"];
                var aux_unit = resItem["si"];

                double tmpvalue;
                if (!double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out tmpvalue))
                {
                    var strValue = string.Empty;
                    if (productIoManager.LoggingConfig.SpecialValueConvertTable.ContainsKey(value))
                    {
                        strValue = productIoManager.LoggingConfig.SpecialValueConvertTable[value];
                        if (strValue == null)
                        {
                            strValue = productIoManager.LoggingConfig.SpecialValueConvertTable["--"];
                        }
                    }
                    else
                    {
                        strValue = productIoManager.LoggingConfig.SpecialValueConvertTable["--"];
                    }
                    tmpvalue = double.Parse(strValue, NumberStyles.Float, CultureInfo.InvariantCulture);
                }
                else
                {
                    try
                    {
                        tmpvalue = double.Parse(express, NumberStyles.Float, CultureInfo.InvariantCulture);
                    }
                    catch
                    {
                        tmpvalue = double.Parse(productIoManager.LoggingConfig.SpecialValueConvertTable["--"], NumberStyles.Float, CultureInfo.InvariantCulture);
                    }
                }

                // Same key rule as the writer: an unknown sensor key throws.
                var data = this.channelModel[key];
                if (data != null)
                {
                    this.SetCalcChannnelValue(data.Meta._Id, tmpvalue, channelValue);

                    data.Meta.LoggingValue = tmpvalue;
                }
            }

            // 演算チャンネルのモニタ値を更新
            this.LoggingMonitorCalcValue(channelValue);
        }

        /// <summary>
        /// 演算チャンネルの測定値をモニタリングする
        /// </summary>
        /// <param name="channelValue">演算に使う値(チャンネルIDの値を兼ねる)</param>
        private void LoggingMonitorCalcValue(Dictionary<string, double> channelValue)
        {
            // Runs on the writer thread like SaveCalcChannel, so the two do not interleave their
            // use of the static Calculate.ChannelValues.
            var calcValue = 0.0d;

            Calculate.ChannelValues = channelValue;
            // 演算チャンネル
            foreach (var ch in this.channelModel)
            {
                var chData = ch.Value;
                // Only channels flagged as formula channels whose model is "CALC" are evaluated.
                if (chData.Meta._Value._Calc._IsCalc && chData.Meta._Instrument._Model == "CALC")
                {
                    try
                    {
                        // A missing formula key throws inside the try, so it ends up as the "--"
                        // value like a NaN or infinite result.
                        calcValue = Calculate.Value(this.calcForumura[chData.Meta._IdName]);
                        if (Double.IsNaN(calcValue) || Double.IsInfinity(calcValue) || Double.IsNegativeInfinity(calcValue) || Double.IsPositiveInfinity(calcValue))
                        {
                            calcValue = double.Parse(productIoManager.LoggingConfig.SpecialValueConvertTable["--"], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                    }
                    catch
                    {
                        calcValue = double.Parse(productIoManager.LoggingConfig.SpecialValueConvertTable["--"], NumberStyles.Float, CultureInfo.InvariantCulture);
                    }

                    chData.Meta.LoggingValue = calcValue;
                }
            }
        }

        /// <summary>
        /// 測定単位と補助単位を更新する
        /// </summary>
        /// <param name="key">ch名</param>
        /// <param name="unit">測定単位</param>
        /// <param name="aux_unit">補助単位</param>
        /// <param name="needInitAxisY">縦軸スケール初期化の有無</param>
        private void UpdateMeasurementUnit(string key, string unit, string aux_unit, ref bool needInitAxisY, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject layout, ChannelTimeSeriesExperiment model)
        {
            // nullであれば、UnitやPrefixは上書きしない。
            // Sectionが不明でも、表示設定の途中保存中は、単位が不明な場合がある。

            // 単位が空の場合は何もしない
            if (string.IsNullOrEmpty(unit))
            {
                // An empty unit leaves unit, prefix and axis state untouched for this record.
                return;
            }

            // 測定単位
            // 単位情報がない場合はjson情報を変更しない
            if (this.channelUnit[key] == string.Empty)
            {
                if ((unit ?? string.Empty) != string.Empty)
                {
                    model.Meta._Value._Unit = unit;
                    layout.MetaInfo.Unit = unit;
                    this.channelUnit[key] = unit;
                }
            }

            //  補助単位
            // if already exists prefix, unit then next unit changed, skip changing process
            if (this.channelPrefix[key] == string.Empty)
            {
                // if prfix is empty, then nothing happens
                if ((aux_unit ?? string.Empty) != string.Empty)
                {
                    // settings
                    var settings = GennectOneCommonUserSetting.LoadSetting();

                    // When the "use latest prefix" setting is on, the model's existing prefix wins
                    // over the received one.
                    var auxStr = model.Meta._Value._UnitPrefix;
                    if (!settings.TimeSeries.LoggingUseLatestUnitPrefix)
                    {
                        auxStr = aux_unit;
                    }

                    model.Meta._Value._UnitPrefix = auxStr;
                    layout.MetaInfo.AuxUnit = auxStr;
                    this.channelPrefix[key] = auxStr;

                    // When the "use latest resolution" setting is off, the resolution is shifted
                    // by the prefix offset. Example: prefix "k" and resolution 2 give 5.
                    var res = model.Meta._Value._Resolution;
                    if (!settings.TimeSeries.LoggingUseLatestResolution)
                    {
                        res = this.GetLoggingResolution(this.channelPrefix[key], model.Meta._Value._Resolution);
                    }

                    model.Meta._Value._Resolution = res;
                    layout.MetaInfo.Resolution = res;
                }
            }

            // Example: prefix "m" and unit "A" give "mA". The first non-empty combination is
            // stored and requests one Y-axis reset.
            aux_unit = this.channelPrefix[key] + this.channelUnit[key];

            // 軸名
            if (this.channelPrefixUnit[key] == string.Empty && aux_unit != string.Empty)
            {
                this.channelPrefixUnit[key] = aux_unit;
                needInitAxisY = true;
            }

            if (string.IsNullOrEmpty(layout.MetaInfo.AixsName))
            {
                // Fills the axis name only when it is blank, so a name the user set stays.
                layout.MetaInfo.AixsName = PlotUtility.GetDefaultNameAxisY(this.channelUnit[key], model.Meta._IdName, model.Meta._Instrument.ModelAndSerial);
            }
        }

        /// <summary>
        /// 計算チャンネルの測定値をファイルに保存する
        /// </summary>
        /// <param name="dateTime">ログ開始日時</param>
        /// <param name="channelValue">演算に使う値(チャンネルIDの値を兼ねる)</param>
        private void SaveCalcChannel(DateTime dateTime, Dictionary<string, double> channelValue)
        {
            // Called once per record, after measured channels have filled channelValue; the
            // formula results therefore share that record's timestamp.
            var calcValue = 0.0d;

            Calculate.ChannelValues = channelValue;
            // 演算チャンネル
            foreach (var ch in this.channelModel)
            {
                var chData = ch.Value;
                if (chData.Meta._Value._Calc._IsCalc && chData.Meta._Instrument._Model == "CALC")
                {
                    // Same start and stop handling as measured channels; the 100ps fields are not
                    // set here.
                    if (chData.Meta._Time._Start == 0)
                    {
                        // start time
                        chData.Meta._Time._Start = dateTime.Ticks;
                        chData.Meta._Time._Stop = chData.Meta._Time._Start;
                        chData.Meta._Time._Interval._Interval = productIoManager.LoggingConfig.IntervalMs / 1000.0;

                        // aggregate
                        var aggData = chData.Meta._Data._Aggr._List.Find(x => x._Level == 0);
                        if (aggData != null)
                        {
                            aggData._ElementLength = 8;
                        }
                    }
                    else
                    {
                        // stop time
                        chData.Meta._Time._Stop = dateTime.Ticks;
                    }

                    var chData2 = WaveViewerViewModel.GetInstance().Model.LayoutMeta.Wave[0].ChannelData.ChannelDictionary[chData.Meta._Id];


                    try
                    {
                        // Failures and non-finite results both become the "--" value, so every
                        // record still writes one value per formula channel.
                        calcValue = Calculate.Value(this.calcForumura[chData.Meta._IdName]);
                        if (Double.IsNaN(calcValue) || Double.IsInfinity(calcValue) || Double.IsNegativeInfinity(calcValue) || Double.IsPositiveInfinity(calcValue))
                        {
                            calcValue = double.Parse(productIoManager.LoggingConfig.SpecialValueConvertTable["--"], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                    }
                    catch
                    {
                        calcValue = double.Parse(productIoManager.LoggingConfig.SpecialValueConvertTable["--"], NumberStyles.Float, CultureInfo.InvariantCulture);
                    }

                    chData.Meta.WriteValue(calcValue);

                    // update upper/lower
                    chData2.MetaInfo.Upper = chData.Meta._Value._Upper;
                    chData2.MetaInfo.Lower = chData.Meta._Value._Lower;
                }
            }

            // In shared-file mode the record's values are flushed in one write after all channels
            // are set. First() requires a non-empty channelModel.
            if (this.channelModel.First().Value.Meta._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
            {
                // 一回の書込みで終わる
                ChannelSameIO.WriteFlush(WaveViewerViewModel.GetInstance().Model.ChannelStructure.ChannelMetaData);
            }
        }

        /// <summary>
        /// ロギングが完了したら最新のチャンネル情報を保存する
        /// </summary>
        /// <param name="recvList">データ取得完了時に溜まっていたQmeasCompletedEventArgs情報</param>
        private void SaveLatestChannel(List<QmeasCompletedEventArgs> recvList)
        {
            // Writes the records left in recvList, normally the single carried-over one, then
            // closes files. It then updates LatestChannel entries and saves both the channel
            // metadata and the latest-channel file.
            var wmodel = WaveViewerModel.GetInstance();
            LatestChannel.ChannelInfo channelInfo;
            var layoutMeta = wmodel.LayoutMeta.Wave[0];
            var value = new Dictionary<string, double>();

            for (int i = 0; i < recvList.Count; i++)
            {
                var dt = recvList[i].MeasurementTime;
                value.Clear();
                for (var j = 0; j < recvList[i].Qmeas.Count; j++)
                {
                    var resItem = recvList[i].Qmeas[j];
                    var sensor = resItem["sensor"] as Dictionary<string, string>;

                    // model name + serial number + instance number
                    var key = sensor["model"] + "#" + sensor["serial"] + "#" + sensor["ch"];

                    var tmpvalue = resItem["value"] as string;
                    var express = resItem["exp"] as string;

                    double dataval;

                    // Same parsing rule as the writer: non-numeric "value" maps through the
                    // special table, numeric "value" stores the parsed "exp".
                    if (!double.TryParse(tmpvalue, NumberStyles.Float, CultureInfo.InvariantCulture, out dataval))
                    {
                        var strValue = string.Empty;
                        if (productIoManager.LoggingConfig.SpecialValueConvertTable.ContainsKey(tmpvalue))
                        {
                            strValue = productIoManager.LoggingConfig.SpecialValueConvertTable[tmpvalue];
                            if (strValue == null)
                            {
                                strValue = productIoManager.LoggingConfig.SpecialValueConvertTable["--"];
                            }
                        }
                        else
                        {
                            strValue = productIoManager.LoggingConfig.SpecialValueConvertTable["--"];
                        }
                        dataval = double.Parse(strValue, NumberStyles.Float, CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        try
                        {
                            dataval = double.Parse(express, NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                        catch
                        {
                            dataval = double.Parse(productIoManager.LoggingConfig.SpecialValueConvertTable["--"], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                    }

                    // Unlike the main loop, this path updates neither units nor layout bounds; it
                    // only sets times and writes.
                    var data = this.channelModel[key];
                    if (data != null)
                    {
                        this.SetCalcChannnelValue(data.Meta._Id, dataval, value);

                        if (data.Meta._Time._Start == 0)
                        {
                            // start time
                            data.Meta._Time._Start = dt.Ticks;
                            data.Meta._Time._Stop = data.Meta._Time._Start;
                            data.Meta._Time._Start_100ps_999999900ps = 0;
                            data.Meta._Time._Stop_100ps_999999900ps = 0;
                            data.Meta._Time._Interval._Interval = productIoManager.LoggingConfig.IntervalMs / 1000.0;
                        }
                        else
                        {
                            // stop time
                            data.Meta._Time._Stop = dt.Ticks;
                        }

                        data.Meta.WriteValue(dataval);
                    }
                }

                this.SaveCalcChannel(dt, value);
            }

            // Files must be closed before the aggregate summaries are computed and the metadata is
            // saved.
            this.CloseChannelFiles();

            // 全チャンネルのデータの最大値・最小値を集計
            foreach (var data in wmodel.ChannelRepositorys.Channels)
            {
                data.Meta.SetAggrSummary();

                var chData2 = layoutMeta.ChannelData.ChannelDictionary[data.Meta._Id];
                var key = data.Meta._Instrument._Model + "#" + data.Meta._Instrument._Serial + "#" + data.Meta._IdName;
                // Existing entries are updated in place; a channel seen for the first time gets a
                // new entry keyed like channelModel.
                if (this.LatestChannel.InfoMap.ContainsKey(key))
                {
                    channelInfo = this.LatestChannel.InfoMap[key];
                }
                else
                {
                    channelInfo = new LatestChannel.ChannelInfo();
                    channelInfo.Model = data.Meta._Instrument._Model;
                    channelInfo.Serial = data.Meta._Instrument._Serial;
                    channelInfo.IdName = data.Meta._IdName;
                    this.LatestChannel.InfoMap[key] = channelInfo;
                }

                channelInfo.Selected = chData2.Selected;
                channelInfo.Visible = chData2.Visible;
                channelInfo.Color = chData2.MetaInfo.ChannelColor;
                channelInfo.DisplayName = chData2.MetaInfo.ChannelName;
                channelInfo.Resolution = chData2.MetaInfo.Resolution;
                channelInfo.DecimalPlaceNumber = chData2.MetaInfo.DecimalPlaceNumber;
                channelInfo.DisplayType = chData2.MetaInfo.DisplayType;
                channelInfo.AuxUnit = chData2.MetaInfo.AuxUnit;
            }

            // Channel metadata is written to the current file name, and the latest-channel state
            // to the ApplicationData folder.
            CommonUtility.SaveJsonToFile(wmodel.ChannelStructure.ChannelMetaData, wmodel.ChannelStructure.ChannelFileName);

            this.LatestChannel.SaveToFile(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), loggingLatestChannelFileName));
        }

        /// <summary>
        /// チャンネルデータを保存する
        /// </summary>
        private void SaveChannelData(bool isNextLogging, bool isAsync)
        {
            // Snapshots the current metadata and layout through JSON, saves them, registers the
            // folder for auto reports, runs the reporter when data exists, and for a rotation
            // switches the header to a new folder.
            var wmodel = WaveViewerModel.GetInstance();

            var jsonMetaStr = CommonUtility.ToJson(wmodel.ChannelStructure.ChannelMetaData);
            var jsonLayoutMetaStr = CommonUtility.ToJson(wmodel.LayoutMeta);

            // 表示側のメタデータを参照元として、ロギング側のメタデータを作る
            var tempMetaData = this.GetChannelMetaDataList(jsonMetaStr, wmodel.ChannelStructure.ChannelMetaData.ToList());

            var prevFileName = wmodel.ChannelStructure.ChannelFileName;
            var prevLayoutFileName = Path.Combine(wmodel.ChannelStructure.RootDir, Constant.LayoutMetaFileName);
            // Built before the header is switched to a new folder, so the report header describes
            // the file being saved.
            var prevHeaders = this.commonHeaders.Select(h => new CommonHeader(h, true)).ToList();

            // Wave2 ...; must clone Wave[0] object.
            var newLayoutMeta = CommonUtility.ToObject<LayoutMeta>(jsonLayoutMetaStr);
            if (newLayoutMeta.Wave != null && newLayoutMeta.Wave.Count > 0)
            {
                var wave0 = newLayoutMeta.Wave[0];
                        // Wave views 1 to 7 are replaced by copies of view 0 and titled with
                        // numbers 2 to 8, so the layout's Wave list needs at least eight entries.
                        for (int i = 1; i < 8; i++)
                {
                    newLayoutMeta.Wave[i] = new LayoutMeta.WaveObject(wave0);
                    if (newLayoutMeta.Wave[i] != null && 
                        newLayoutMeta.Wave[i].DisplaySet != null && 
                        newLayoutMeta.Wave[i].DisplaySet.General != null && 
                        newLayoutMeta.Wave[i].DisplaySet.General.Title != null)
                    {
                        newLayoutMeta.Wave[i].DisplaySet.General.Title.Title = string.Format(Properties.Resources.TS_TXT_FORMAT_WAVE_TITLE, i + 1);
                    }
                }
            }

            // If the metadata has no valid times, this deletes the folder and returns, but the
            // registration and report steps below still run.
            this.SaveChannelDataInternal(prevFileName, prevLayoutFileName, tempMetaData, newLayoutMeta, prevHeaders);

            if (isNextLogging == false)
            {
                this.loggingSaveComplete = true;
            }

            // The current folder UUID is queued for CSV and report generation and recorded for the
            // period check.
            this.productIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Add(this.CommonHeader.Uuid);
            this.productIoManager.LoggingConfig.AutoGenerateReportSetting.LoggingDirs.Add(this.CommonHeader.Uuid);

            this.autoReporterCommonHeaders.Add(new CommonHeader(prevHeaders[0], true));
            this.reportOutputCheck.AddDirectory(this.CommonHeader.Uuid);

            if (tempMetaData.Count != 0)
            {
                if (tempMetaData.Count != 0)
                {
                    // Reports run only when the first channel has at least one sample.
                    if (tempMetaData[0]._Data._Count != 0)
                    {
                        var startTime = DateTime.FromBinary(tempMetaData[0]._Time._Start);
                        // The end is pushed one interval past the last sample. Example: last
                        // sample 23:59:59 with 1000 ms gives 00:00:00, a different day, which
                        // sends this save into the period-report branch.
                        var stopTime = DateTime.FromBinary(tempMetaData[0]._Time._Stop) + new TimeSpan(this.productIoManager.LoggingConfig.IntervalMs * 10000L);
                        this.autoReportArgs["ProductIoManager"] = this.productIoManager;
                        this.autoReportArgs["GENNECTHEADERMMF"] = this.autoReporterCommonHeaders;
                        this.autoReportArgs["GennectCalcGuid"] = Guid.NewGuid().ToString();

                        // The four enable flags are stored so they can be restored after the
                        // temporary changes below.
                        var outputs1 = new bool[]
                        {
                            // autoGenerate
                            this.productIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled,
                            this.productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled,
                            this.productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled,
                            this.productIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled,
                        };
                                
                        this.productIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = false;
                        this.productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = false;
                        this.productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = false;
                        this.productIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled = false;

                        this.autoReportArgs["GennectLoggingDir"] = this.CommonHeader.Uuid;

                        // 日報は起動する
                        WaveViewerViewModel.GetInstance().RunAutoReporter.Execute(this.autoReportArgs);
                        this.autoReportArgs.Remove("GennectLoggingDir");

                        // 戻す
                        this.productIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled = outputs1[3];

                        // Period reports are checked only when the file crosses a day boundary or
                        // when this is the final save.
                        if (startTime.Day != stopTime.Day || !isNextLogging)
                        {
                            foreach (Model.ReportOutputCheck.ReportMode mode in Enum.GetValues(typeof(Model.ReportOutputCheck.ReportMode)))
                            {
                                // disable all files
                                this.productIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = false;
                                this.productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = false;
                                this.productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = false;

                                // For each report mode that IsPeriod accepts, only that mode's
                                // flag is enabled, its directories are copied in, the reporter
                                // runs and the mode is cleared. CSV is then disabled and its list
                                // emptied, so later modes run without CSV.
                                if (this.reportOutputCheck.IsPeriod(mode, startTime, !isNextLogging))
                                {
                                    switch (mode)
                                    {
                                        case Model.ReportOutputCheck.ReportMode.Day:
                                            this.productIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = true;
                                            break;
                                        case Model.ReportOutputCheck.ReportMode.Weekly:
                                            this.productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = true;
                                            break;
                                        case Model.ReportOutputCheck.ReportMode.Monthly:
                                            this.productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = true;
                                            break;
                                    }

                                    this.reportOutputCheck.CopyDirectory(mode, this.productIoManager.LoggingConfig);

                                    WaveViewerViewModel.GetInstance().RunAutoReporter.Execute(this.autoReportArgs);

                                    this.reportOutputCheck.ClearDirectory(mode);

                                    this.productIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Clear();
                                    this.productIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled = false;
                                }
                            }
                        }

                        // 状態を戻す
                        this.productIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = outputs1[0];
                        this.productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = outputs1[1];
                        this.productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = outputs1[2];
                        this.productIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled = outputs1[3];

                        // ロギング側では、計算値については、アラームテーブルを持たないので自動削除対象外となる。そのため別途自動削除処理を設定する。
                        this.productIoManager.LoggingConfig.AutoGenerateReportSetting.LoggingDirs.Clear();

                        // CSV directories remain only when no period run cleared them. In that
                        // case the reporter runs with report flags off, producing CSV output only,
                        // if CSV or daily reporting is enabled.
                        if (this.productIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Count != 0)
                        {
                            if (this.productIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled
                                || this.productIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled)
                            {
                                outputs1[0] = this.productIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled;
                                outputs1[1] = this.productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled;
                                outputs1[2] = this.productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled;

                                this.productIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = false;
                                this.productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = false;
                                this.productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = false;

                                WaveViewerViewModel.GetInstance().RunAutoReporter.Execute(this.autoReportArgs);

                                this.productIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = outputs1[0];
                                this.productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = outputs1[1];
                                this.productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = outputs1[2];
                            }
                        }

                        this.productIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Clear();

                        // Clears the collected headers; this is skipped when the first channel has
                        // no samples, so they carry over to the next save.
                        this.autoReporterCommonHeaders.Clear();
                    }
                }
            }

            if (isNextLogging == true)
            {
                // A rotation moves the channel structure and the shared header to a fresh UUID
                // folder; the headers copied earlier keep describing the finished file.
                var uuid = System.Guid.NewGuid().ToString();

                wmodel.ChannelStructure.ResetLoggingFolderPath(CommandArg.GetInstance().GennectRootDir, uuid);
                this.CommonHeader.Uuid = uuid;
                this.CommonHeader.Folder = uuid;
            }
        }

        /// <summary>
        /// メタファイルを解析して、ChannelMetaDataのリストを返す
        /// </summary>
        /// <param name="jsonMeta">json文字列</param>
        /// <param name="srcMetaDatas">差し替え用135C対策）のChannelMetaDataへの参照</param>
        /// <returns>ChannelMetaDataのリスト</returns>
        private List<ChannelMetaData> GetChannelMetaDataList(string jsonMeta, List<ChannelMetaData> srcMetaDatas)
        {
            var ret = new List<ChannelMetaData>();

            // Deserializes the metadata as plain records and wraps each one, matching it to the
            // live object with the same _Id.
            var metaDatas = CommonUtility.ToObject<List<ChannelMeta>>(jsonMeta);

            for (var i = 0; i < metaDatas.Count; i++)
            {
                var temp = new ChannelMetaData(metaDatas[i]);

                // 差し替え用135C対策）ChannelMetaDataへの参照
                var src = srcMetaDatas.Find(x => x._Id == temp._Id);
                if (src != null)
                {
                    // File references and aggregate summaries come from the live object. A record
                    // with no live match keeps only what the JSON held.
                    temp.ChannelDataFile = src.ChannelDataFile;
                    temp.ChannelDataRoot = src.ChannelDataRoot;

                    // CopyConstructorを使用すること。
                    temp.SetAggregateSummaries(src);
                }
 
                ret.Add(temp);
            }

            return ret;
        }
        
        /// <summary>
        /// チャンネルデータを保存する
        /// </summary>
        /// <param name="channelFileName">ChannelMeta.bin</param>
        /// <param name="layoutFileName">LayoutMeta.json</param>
        /// <param name="channelMetas">チャンネルメタ保存用</param>
        /// <param name="layoutMeta">波形ビューメタ保存用</param>
        private void SaveChannelDataInternal(string channelFileName, string layoutFileName, List<ChannelMetaData> channelMetas, LayoutMeta layoutMeta, List<CommonHeader> commonHeaders)
        {
            // Serializes the layout first so the same text is written to the layout file below.
            var jsonLayoutMetaStr = CommonUtility.ToJson(layoutMeta);


            var title = layoutMeta.Title;

            DateTime start;
            DateTime end;
            // Without usable times the whole folder is deleted and nothing is written or sent;
            // deletion errors are ignored.
            if (this.GetStartEndDateTime(channelMetas, out start, out end) == false)
            {
                try
                {
                    ChannelStructure.DeleteChannelStructure(Path.GetDirectoryName(channelFileName));
                }
                catch (System.Exception)
                {
                }
                return;
            }

            // 全チャンネルのデータの最大値・最小値を集計
            foreach (var d in channelMetas)
            {
                // Summaries are computed before the metadata is serialized so the saved file
                // includes them.
                d.SetAggrSummary();
            }

            // チャンネル情報
            CommonUtility.SaveJsonToFile(channelMetas, channelFileName);

            // 波形ビュー情報
            using (var sw = new StreamWriter(layoutFileName, false, Encoding.UTF8))
            {
                sw.Write(jsonLayoutMetaStr);
            }

            try
            {
                var h = commonHeaders[0];
                var i = h.Model;
                var m = h.Serial;
                var p = h.Instrument;
                var r = h.Folder;
                // The new header uses the first channel's start time as its date and "start - end"
                // in the same date-time format as its range text; folder and UUID come from the
                // original header.
                var h2 = new CommonHeader("logging_v2", start.ToString("yyyy-MM-dd HH:mm:ss"),
                            r, title, $"{start.ToString("yyyy-MM-dd HH:mm:ss")} - {end.ToString("yyyy-MM-dd HH:mm:ss")}",
                            i, m, p, new List<string>(), new List<string>(), new List<string>(), new List<string>(),"");
                h2.Uuid = r;
                // Copies the new header's comment onto the shared header so later reports use the
                // same text.
                h.Comment = h2.Comment;

                string errMsg;
                // Sending failures are not checked here; the save itself has already completed.
                this.SendCommonHeader(new List<CommonHeader> { h2 }, out errMsg);
            }
            catch (Exception e)
            {
                DebugPrint.Trace("SaveChannelData Exception = {0}", e.Message);
            }
        }

        /// <summary>
        /// 開始/終了時間を取得する
        /// </summary>
        /// <param name="metaDatas">チャンネル情報</param>
        /// <param name="start">開始時間</param>
        /// <param name="end">終了時間</param>
        /// <returns>開始終了時間が適切に設定されていたらtrue、それ以外はfalse</returns>
        private bool GetStartEndDateTime(List<ChannelMetaData> metaDatas, out DateTime start, out DateTime end)
        {
            // Both outputs default to the current time, which is what callers get on a false
            // result.
            var now = DateTime.Now;

            start = now;
            end = now;

            if (metaDatas == null || metaDatas.Count == 0)
            {
                return false;
            }

            // The loop returns on its first pass, so only the first entry decides the result:
            // false when both its start and stop are zero, otherwise its ticks as start and end.
            foreach (var m in metaDatas)
            {                
                if (m._Time._Start == 0 && m._Time._Stop == 0)
                {
                    // 異常ファイル
                    return false;
                }

                start = new DateTime(m._Time._Start);
                end = new DateTime(m._Time._Stop);

                return true;
            }

            return false;
        }

        /// <summary>
        /// 既定の解像度を元に新しい単位プレフィックスに対応する解像度を弾き出す
        /// 内部で保持している解像度が変わっただけで、ロギング・表示側の処理は変わらない
        /// e.g.) Resolution Default/Hz = 6, Current/mA = 3 -> 9 : default(6) + offset(m) * -3 = 9
        /// </summary>
        private int GetLoggingResolution(string unitPrefix, int defaultResolution)
        {
            // Examples: "k" with 2 gives 5, "p" with 15 gives 3, and an unknown prefix returns the
            // default unchanged.
            var ret = defaultResolution;
            if (!UNIT_PREFIX_RESULUTION_OFFESET.ContainsKey(unitPrefix))
            {
                return ret;
            }

            ret = ret + UNIT_PREFIX_RESULUTION_OFFESET[unitPrefix];

            return ret;
        }

        private void Logging_StartupLoggingCompleted(object sender, Dictionary<string, bool> result)
        {
        }


        // 演算チャンネルに利用する
        private void SetCalcChannnelValue(string id, double value, Dictionary<string, double> channelValue)
        {
            // A channel id that no formula references does nothing. Otherwise every alias mapped
            // to that id receives the value, so two aliases bound to one channel are both set.
            if (this.idxToChannel.ContainsKey(id))
            {
                foreach (var info in this.channelToIdx)
                {
                    if (info.Value == id)
                    {
                        channelValue[info.Key] = value;
                    }
                }
            }
        }
        #endregion
    }
}
