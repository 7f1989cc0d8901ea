/*
 * Runs a timed measurement session over a ProductList. Start brings the instruments up for logging
 * or monitoring. DoPreQmeasLoop then polls once a second until a reading holds a value.
 * DoQmeasLoop then measures once per monitor interval, marks which passes count as logged samples,
 * and raises QmeasCompleted for each pass. Stop clears IsStarted and cancels the shared token
 * source; the loops notice this either at the IsStarted check at the top of a pass or through an
 * OperationCanceledException from a token wait. StartTest is a separate path that times a fixed
 * number of test measurements and reports the result through LoggingTestCompleted.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Threading;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// Holds one session's timing settings and run state. Stop cancels the cancellation token
    /// source and nothing in this class replaces it.
    /// </summary>
    public class Logging
    {
        #region メンバ
        /// <summary>
        /// ロギング処理用のデリゲート。
        /// </summary>
        public delegate void StartupLoggingCompletedEventHandler(object sender, Dictionary<string, bool> result);

        /// <summary>
        /// ロギング試験用のデリゲート。
        /// </summary>
        public delegate void StartupLoggingTestCompletedEventHandler(object sender, Dictionary<string, bool> result);

        /// <summary>
        /// ロギング停止後のデリゲート。
        /// </summary>
        public delegate void StopLoggingCompletedEventHander(object sender, LoggingCompletedEventArgs args);

        /// <summary>
        /// ロギング試験完了時のデリゲート。
        /// </summary>
        public delegate void LoggingTestCompletedEventHandler(object sender, LoggingTestCompletedEventArgs args);

        /// <summary>
        /// Delivers one pass's readings, rounded time, per-instrument status and the logging and
        /// division flags to subscribers.
        /// </summary>
        public delegate void QmeasCompletedEventHandler(object sender, QmeasCompletedEventArgs e);
        /// <summary>
        /// Does the reading and timestamp rounding, and holds the offset that WaitNextInterval adds
        /// to its waits.
        /// </summary>
        private LoggingData mLoggingData;
        private bool mIsStarted;
        /// <summary>
        /// Logging interval in milliseconds; IsLogging logs one pass out of every IntervalMs /
        /// IntervalMonitorMs passes.
        /// </summary>
        private int mIntervalMs;
        /// <summary>
        /// How often the instruments are read, in milliseconds; this sets the pace of the main
        /// loop.
        /// </summary>
        private int mIntervalMonitorMs;
        /// <summary>
        /// Zero means no time limit: LoggingCount is then 0, IsNeedStop never ends the loop, and
        /// mStopDateTime stays at MaxValue.
        /// </summary>
        private TimeSpan mDuration;
        /// <summary>
        /// Set from the first logged pass; MinValue until then.
        /// </summary>
        private DateTime mStartDateTime;
        /// <summary>
        /// StartDateTime plus Duration once logging starts; MaxValue when Duration is zero or
        /// before the first logged pass.
        /// </summary>
        private DateTime mStopDateTime;
        /// <summary>
        /// Time of the most recent logged pass; IsNeedStop compares it with mStopDateTime and
        /// ignores it while it is still MinValue.
        /// </summary>
        private DateTime mLatestDateTime;
        /// <summary>
        /// Every DivisionCount-th logged sample is flagged as a division point; zero or less turns
        /// the flag off.
        /// </summary>
        private long mDivisionCount;
        /// <summary>
        /// 計測の合間に終了指示がなされた場合に処理を止めるためのオブジェクト
        /// </summary>
        private System.Threading.CancellationTokenSource mCancelTokenSource;   
        /// <summary>
        /// Becomes true once the pre-loop sees a real value, and is cleared again by Start and
        /// Stop. The main loop raises QmeasCompleted only while it is true.
        /// </summary>
        private bool mIsValuePrepared;
        #endregion

        #region プロパティ
        public LoggingData LoggingData
        {
            get { return mLoggingData; }
        }

        public bool IsStarted
        {
            get { return mIsStarted; }
        }

        public int IntervalMs
        {
            get { return mIntervalMs; }
        }

        public int IntervalMonitorMs
        {
            get { return mIntervalMonitorMs; }
        }
        
        /// <summary>
        /// Number of logged samples the duration covers, counting both ends. For example, a
        /// Duration of 60 s with IntervalMs 10000 gives 60000 / 10000 + 1 = 7. The cast applies to
        /// TotalMilliseconds before the integer division.
        /// </summary>
        public long LoggingCount
        {
            get
            {
                if (!this.Duration.Equals(TimeSpan.Zero))
                {
                    return (long)this.Duration.TotalMilliseconds / this.IntervalMs + 1;
                }
                else
                {
                    return 0;
                }
            }
        }

        public TimeSpan Duration
        {
            get { return mDuration; }
        }

        public DateTime StartDateTime
        {
            get { return mStartDateTime; }
        }

        public DateTime StopDateTime
        {
            get { return mStopDateTime; }
        }

        public DateTime LastDateTime
        {
            get { return mLatestDateTime; }
        }

        public long DivisionCount
        {
            get { return mDivisionCount; }
        }

        /// <summary>
        /// Either supplied by the caller, so several objects can share one cancellation, or created
        /// by the constructor.
        /// </summary>
        public System.Threading.CancellationTokenSource CancelTokenSource
        {
            get { return mCancelTokenSource; }
        }

        public bool IsValuePrepared
        {
            get { return mIsValuePrepared; }
        }
        #endregion

        //！LogImplementor専用
        public StopWatch_SP qmeasLog = new StopWatch_SP();
        /// <summary>
        /// When true, handlers run in order on the loop thread, so the next wait begins only after
        /// they return. When false, each handler is started through BeginInvoke and the loop
        /// continues at once.
        /// </summary>
        public bool IsBlockingQmeasEvent = true;


        /// <summary>
        /// Start and stop times begin at the MinValue and MaxValue sentinels that IsNeedStop and
        /// StartDateTime users test against.
        /// </summary>
        public Logging(int intervalMs, int intervalMonitorMs, TimeSpan duration, int divisionCount, CancellationTokenSource cancelTokenSource = null)
        {
            this.mIntervalMs = intervalMs;
            this.mIntervalMonitorMs = intervalMonitorMs;
            this.mDuration = duration;
            mStartDateTime = DateTime.MinValue;
            mStopDateTime = DateTime.MaxValue;
            mLatestDateTime = DateTime.MinValue;
            this.mDivisionCount = divisionCount;
            this.mLoggingData = new LoggingData(intervalMs, intervalMonitorMs);
            this.mIsStarted = false;
            this.mIsValuePrepared = false;
            this.mCancelTokenSource = cancelTokenSource == null ? new System.Threading.CancellationTokenSource() : cancelTokenSource;
        }

        #region イベントハンドラ
        public event StartupLoggingCompletedEventHandler StartupLoggingCompleted;
        public event StartupLoggingTestCompletedEventHandler StartupLoggingTestCompleted;
        /// <summary>
        /// The argument is true when the session ended through Stop or cancellation, and false when
        /// the duration ran out.
        /// </summary>
        public event StopLoggingCompletedEventHander StopLoggingComeleted;
        public event LoggingTestCompletedEventHandler LoggingTestCompleted;
        public event QmeasCompletedEventHandler QmeasCompleted;

        private void OnStartupLoggingCompleted(Dictionary<string, bool> result)
        {
            if (this.StartupLoggingCompleted != null)
            {
                this.StartupLoggingCompleted(this, result);
            }
        }

        private void OnStartupLoggingTestCompleted(Dictionary<string, bool> result)
        {
            if (this.StartupLoggingTestCompleted != null)
            {
                this.StartupLoggingTestCompleted(this, result);
            }
        }

        private void OnLoggingTestCompleted(LoggingTestCompletedEventArgs args)
        {
            if (this.LoggingTestCompleted != null)
            {
                this.LoggingTestCompleted(this, args);
            }
        }

        private void OnStopLoggingCompleted(LoggingCompletedEventArgs args)
        {
            if (this.StopLoggingComeleted != null)
            {
                this.StopLoggingComeleted(this, args);
            }
        }

        private void OnQmeasCompleted(QmeasCompletedEventArgs e)
        {
            if (this.QmeasCompleted != null)
            {
                // In blocking mode, slow handlers push back every later measurement by the time
                // they take.
                if (IsBlockingQmeasEvent)
                {
                    this.QmeasCompleted(this, e);
                }
                else
                {
                    // Each subscriber is invoked asynchronously on its own, since delegate
                    // BeginInvoke needs a single-target delegate.
                    foreach (QmeasCompletedEventHandler handler in this.QmeasCompleted.GetInvocationList())
                    {
                        handler.BeginInvoke(this, e, null, null);
                    }
                }
            }
        }
        #endregion

        #region メソッド
        /// <summary>
        /// Blocks the calling thread for the whole session and returns only after both loops have
        /// exited. Any value type other than Monitoring starts up as logging.
        /// </summary>
        public virtual void Start(ProductList products, LoggingConst.MeasurementValueType valueType = LoggingConst.MeasurementValueType.Logging, int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            this.mIsStarted = true;
            this.mIsValuePrepared = false;
            Dictionary<string, bool> mapInstruemntsPrepapred = new Dictionary<string, bool>();
            if (valueType == LoggingConst.MeasurementValueType.Logging)
            {
                // Startup always uses 5000 ms timeouts. The caller's connect and receive timeouts
                // are applied afterwards and govern the measurement passes.
                mapInstruemntsPrepapred = products.StartupLogging(5000, 5000);
                products.UpdateTimeout(connectTimeout, receiveTimeout);
            }
            else if (valueType == LoggingConst.MeasurementValueType.Monitoring)
            {
                mapInstruemntsPrepapred = products.StartupMonitoring(5000, 5000);
                products.UpdateTimeout(connectTimeout, receiveTimeout);
            }
            else
            {
                //未定義の場合はロギングでスタート
                mapInstruemntsPrepapred = products.StartupLogging(5000, 5000);
                products.UpdateTimeout(connectTimeout, receiveTimeout);
            }
            // The main loop runs only when the pre-loop got a value. If it was stopped instead,
            // the pre-loop has already raised the stop event.
            bool isLoggingStarted = DoPreQmeasLoop(products, mapInstruemntsPrepapred);
            if (isLoggingStarted)
            {
                DoQmeasLoop(products, mapInstruemntsPrepapred);
            }
        }

        public void StartTest(ProductList products, LoggingTestParameter parameter, LoggingConst.MeasurementValueType valueType = LoggingConst.MeasurementValueType.Logging, int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            //並列処理を多めに確保（ロガー2+監視1+アプリの処理で4）
            int minimumWorkerThreads = 0;
            int minimumCompletionPortThreads=0;
            // The current minimums are read only so the completion-port minimum can be passed back
            // unchanged when the worker minimum is set to 4.
            System.Threading.ThreadPool.GetMinThreads(out minimumWorkerThreads, out minimumCompletionPortThreads);
            System.Threading.ThreadPool.SetMinThreads(4, minimumCompletionPortThreads);

            Dictionary<string, bool> mapInstruemntsPrepapred = new Dictionary<string, bool>();
            if (valueType == LoggingConst.MeasurementValueType.Logging)
            {
                mapInstruemntsPrepapred = products.StartupLoggingTest(connectTimeout, receiveTimeout);
            }
            else if (valueType == LoggingConst.MeasurementValueType.Monitoring)
            {
                mapInstruemntsPrepapred = products.StartupMonitoringTest(connectTimeout, receiveTimeout);
            }
            else
            {
                //未定義の場合はロギングでスタート
                mapInstruemntsPrepapred = products.StartupLoggingTest(connectTimeout, receiveTimeout);
            }
            // Subscribers receive the per-instrument startup result before the timed passes begin.
            this.OnStartupLoggingTestCompleted(mapInstruemntsPrepapred);
            bool isSuccess=false;
            Dictionary<string, HTcpClient.EndStatus> instrumentStatus;
            List<int> listDelayMs;
            this.DoQmeasLoopTest(products,parameter, out isSuccess, out instrumentStatus, out listDelayMs);
            // The connections are closed before the completion event is raised, so handlers see a
            // finished test.
            products.Close();
            this.OnLoggingTestCompleted(new LoggingTestCompletedEventArgs(isSuccess, instrumentStatus, listDelayMs, parameter));       
        }

        /// <summary>
        /// Clearing IsStarted first lets each loop exit at its next top-of-pass check. Cancel then
        /// ends any token wait in progress. isStopInstrument is passed straight to the products.
        /// </summary>
        public virtual void Stop(ProductList products, bool isStopInstrument = false)
        {
            this.mIsStarted = false;
            this.mIsValuePrepared = false;
            products.Stop(isStopInstrument);
            this.mCancelTokenSource.Cancel();
        }

        /// <summary>
        /// loggingCount counts every pass, one per monitor interval. calcingCount counts only
        /// logged passes and feeds the division and stop checks. For example, with IntervalMs 10000
        /// and IntervalMonitorMs 1000, passes 1, 11, 21 and so on are logged.
        /// </summary>
        private void DoQmeasLoop(ProductList products, Dictionary<string, bool> mapInstruemntsPrepapred)
        {
            long loggingCount = 0; //時間測定用
            long calcingCount = 0; //状態判定用

            if (products != null) { products.qmeasLog.Start_timer(); }

            while (true)
            {
                try
                {
                    loggingCount++;

                    //！時間測定用
                    if (products != null) { this.qmeasLog = products.qmeasLog; }
                    // qmeasLog is replaced by the products' timer on each pass, so the laps here
                    // land in the timer started just above the loop.
                    if (qmeasLog != null) { qmeasLog.Lap_time_withoutConsoleWrite(string.Format("ロギングデータリスト(測定ループ内)カウント＝{0}", loggingCount)); }
                    //---------------------------
                   
                    //ロギング停止中ならループを抜ける
                    if (!this.IsStarted)
                    {
                        // True marks an end requested through Stop rather than a completed
                        // duration.
                        this.OnStopLoggingCompleted(new LoggingCompletedEventArgs(true));
                        break;
                    }

                    //！時間測定用
                    if (qmeasLog != null) { qmeasLog.Lap_time_withoutConsoleWrite(string.Format("ロギングデータリスト(測定ループ内)QMEAS実行開始")); }
                    //---------------------------
                    
                    DateTime datetime = default(DateTime);
                    Dictionary<string, HTcpClient.EndStatus> instrumentStatus;
                    bool isValueExists;
                    // Only the first pass computes LoggingData's interval offset, which
                    // WaitNextInterval uses from then on.
                    List<Dictionary<string, object>> qmeas = DoQmeas(products, (loggingCount == 1), out datetime, out instrumentStatus, out isValueExists);
                    
                    //！時間測定用
                    if (qmeasLog != null) { qmeasLog.Lap_time_withoutConsoleWrite(string.Format("ロギングデータリスト(測定ループ内)QMEAS実行終了。intervalMonitorMs= {0}msec",this.IntervalMonitorMs)); }
                    //---------------------------

                    //！時間測定用
                    if (qmeasLog != null) { qmeasLog.Lap_time_withoutConsoleWrite(string.Format("ロギングデータリスト(測定ループ内)QMEASの通知。IsValuePrepared＝{0}", this.IsValuePrepared)); }
                    //---------------------------

                    if (this.IsValuePrepared)
                    {
                        // ロギング判定
                        bool isLogging = this.IsLogging(loggingCount, ref calcingCount);

                        // 分割ロギング判定
                        bool isDevision = this.IsNeedDevision(calcingCount, isLogging);

                        // The latest time is updated only on logged passes, so the time-based stop
                        // check follows logged samples.
                        if (isLogging)
                        {
                            // ロギング開始時刻の設定
                            this.mLatestDateTime = datetime;
                            // Pass 1 always counts as logged, because (1 - 1) % n is 0, so the
                            // start time is the time of the first main-loop pass.
                            if (loggingCount == 1)
                            {
                                this.mStartDateTime = datetime;

                                //mDurationが0（tsr回避用に10hで登録されている場合もある為）の場合は停止しない。
                                if (!this.mDuration.Equals(TimeSpan.Zero))
                                {
                                    mStopDateTime = mStartDateTime + mDuration;
                                }
                            }
                        }

                        // Raised for every prepared pass, logged or not. Subscribers tell the two
                        // apart through the isLogging flag.
                        QmeasCompletedEventArgs result = new QmeasCompletedEventArgs(datetime, qmeas, instrumentStatus, isDevision, isLogging);

                        this.OnQmeasCompleted(result);
                    }

                    // The count of logged samples is compared with LoggingCount. With the 7-sample
                    // example, the loop ends right after the 7th logged sample, without a further
                    // wait.
                    if (this.IsNeedStop(calcingCount))
                    {
                        this.OnStopLoggingCompleted(new LoggingCompletedEventArgs(false));
                        break;
                    }

                    //！時間測定用
                    if (qmeasLog != null) { qmeasLog.Lap_time_withoutConsoleWrite(string.Format("ロギングデータリスト(測定ループ内)QMEASの通知終了")); }
                    //---------------------------


                    WaitNextInterval();

                    //！時間測定用
                    if (qmeasLog != null) { qmeasLog.Lap_time_withoutConsoleWrite(string.Format("ロギングデータリスト(測定ループ内)次の測定まで待機後")); }
                    //---------------------------

                }
                catch (OperationCanceledException)
                {
                    // Reached when the token wait in WaitNextInterval is cancelled by Stop.
                    this.OnStopLoggingCompleted(new LoggingCompletedEventArgs(true));
                    break;
                }
            }

            // When products was given, this stops the products' timer that was started before the
            // loop.
            if (qmeasLog != null) { qmeasLog.Stop_timer(); }
        }

        /// <summary>
        /// Polls about once a second until some reading holds a value. It then waits for an aligned
        /// start, marks values as prepared, raises the startup event and one QmeasCompleted with
        /// both flags false, and returns true. It returns false if it was stopped or cancelled
        /// first.
        /// </summary>
        private bool DoPreQmeasLoop(ProductList products, Dictionary<string, bool> mapInstruemntsPrepapred)
        {
            bool result = false;

            while (true)
            {
                try
                {
                    if (!this.IsStarted)
                    {
                        this.OnStopLoggingCompleted(new LoggingCompletedEventArgs(true));
                        break;
                    }
                    DateTime datetime = default(DateTime);
                    Dictionary<string, HTcpClient.EndStatus> instrumentStatus;
                    bool isValueExists;
                    // isFirst is false here, so the offset is computed only by the main loop's
                    // first pass.
                    List<Dictionary<string, object>> qmeas = DoQmeas(products, false, out datetime, out instrumentStatus, out isValueExists);

                    if (!this.IsValuePrepared)
                    {
                        if (isValueExists)
                        {
                            // Waiting before the flag is set makes the main loop's first pass
                            // start near an interval boundary.
                            this.WaitStart();
                            this.mIsValuePrepared = true;
                            this.OnStartupLoggingCompleted(mapInstruemntsPrepapred);
                        }
                    }

                    if (this.IsValuePrepared)
                    {
                        result = true;
                        QmeasCompletedEventArgs eArg = new QmeasCompletedEventArgs(datetime, qmeas, instrumentStatus, false, false);
                        this.OnQmeasCompleted(eArg);
                        break;
                    }

                    // This sleep cannot be cancelled, so a Stop during polling takes effect at the
                    // next IsStarted check.
                    Thread.Sleep(1000);
                }
                catch (OperationCanceledException)
                {
                    this.OnStopLoggingCompleted(new LoggingCompletedEventArgs(true));
                    break;
                }
            }

            return result;
        }

        /// <summary>
        /// Runs parameter.Loop timed test passes about 10 ms apart and records each pass's
        /// duration. It stops at the first pass with a non-Normal status, leaving isSuccess false.
        /// listDelayMs holds only successful passes, and instrumentStatus is the last pass's
        /// status.
        /// </summary>
        private void DoQmeasLoopTest(ProductList products, LoggingTestParameter parameter, out bool isSuccess,  out Dictionary<string, HTcpClient.EndStatus> instrumentStatus, out List<int> listDelayMs)
        {
            isSuccess = true;
            instrumentStatus = new Dictionary<string, HTcpClient.EndStatus>();
            listDelayMs = new List<int>();
            System.Diagnostics.Stopwatch sw = new System.Diagnostics.Stopwatch();
            for (int i = 0; i < parameter.Loop; i++)
            {
                sw.Reset();
                sw.Start();
                this.DoQmeasTest(products, out instrumentStatus);
                sw.Stop();
                isSuccess = this.IsQmeasTestSuccess(instrumentStatus);
                if (!isSuccess)
                {
                    break;
                }
                listDelayMs.Add((int)sw.ElapsedMilliseconds);
                Thread.Sleep(10);
            }
        }

        /// <summary>
        /// True only when every instrument reports Normal; an empty status map counts as success.
        /// </summary>
        private bool IsQmeasTestSuccess(Dictionary<string, HTcpClient.EndStatus> instrumentStatus)
        {
            bool result = true;

            //フラグメントの欠損等が発生した場合でも、ここでNormal以外が返ってくる。
            bool isError = false;
            foreach (KeyValuePair<string, HTcpClient.EndStatus> pair in instrumentStatus)
            {
                if (pair.Value != HTcpClient.EndStatus.Normal)
                {
                    isError = true;
                    break;
                }
            }
            if (isError)
            {
                result = false;
            }

            return result;
        }

        /// <summary>
        /// Virtual so that a derived class can supply readings. The base version reads through
        /// LoggingData, which also rounds the timestamps.
        /// </summary>
        protected virtual List<Dictionary<string, object>> DoQmeas(ProductList products, bool isFirst, out DateTime datetime, out Dictionary<string, HTcpClient.EndStatus> instrumentStatus, out bool isValueExists)
        {
            return this.LoggingData.Qmeas(products, isFirst, out datetime, out instrumentStatus, out isValueExists);
        }

        private List<Dictionary<string, object>> DoQmeasTest(ProductList products, out Dictionary<string, HTcpClient.EndStatus> instrumentStatus)
        {
            return this.LoggingData.QmeasTest(products, out instrumentStatus);
        }

        /// <summary>
        /// The parameter receives the logged-sample count. Either the count reaching LoggingCount
        /// or the latest logged time reaching mStopDateTime ends the session, but only when
        /// Duration is nonzero.
        /// </summary>
        private bool IsNeedStop(long loggingCount)
        {
            bool result = false;
            if (!mDuration.Equals(TimeSpan.Zero))
            {
                if (loggingCount >= this.LoggingCount)
                {
                    result = true;
                }
                else if(!mLatestDateTime.Equals(DateTime.MinValue) && mLatestDateTime  >= mStopDateTime)
                {
                    result = true;
                }
            }

            return result;
        }

        /// <summary>
        /// Flags every DivisionCount-th logged sample. For example, with DivisionCount 100, logged
        /// samples 100, 200 and so on are flagged. Unlogged passes are never flagged.
        /// </summary>
        private bool IsNeedDevision(long loggingCount, bool isLogging)
        {

            if (isLogging)
            {
                if (DivisionCount <= 0)
                    return false;
                if (loggingCount % DivisionCount != 0)
                    return false;
                return true;
            }

            return false;
        }

        /// <summary>
        /// Reads IntervalMs from the instance. Intervals of 1, 2 or 5 s are monitored at their own
        /// rate, and any other value, including one that matches no enum member, gives 5000.
        /// </summary>
        private int GetMonitorInterval(int intervalMs)
        {
            int monitorIntervalMs = 0;
            switch ((LoggingConst.LoggingInterval)this.IntervalMs)
            {
                case LoggingConst.LoggingInterval.S_1:
                case LoggingConst.LoggingInterval.S_2:
                case LoggingConst.LoggingInterval.S_5:
                    monitorIntervalMs = this.IntervalMs;
                    break;
                default:
                    monitorIntervalMs = 5000;
                    break;
            }

            return monitorIntervalMs;
        }

        /// <summary>
        /// Needs IntervalMonitorMs to be nonzero and no larger than IntervalMs, since the modulus
        /// uses their integer quotient. Example: with a quotient of 10, currentCount 11 gives 10 %
        /// 10 == 0, so it is logged and loggingCount is increased.
        /// </summary>
        private bool IsLogging(long currentCount, ref long loggingCount)
        {
            bool isLogging = (((currentCount - 1) % (this.IntervalMs / this.IntervalMonitorMs)) == 0);
            if (isLogging)
            {
                loggingCount++;
            }
            return isLogging;
        }

        /// <summary>
        /// Sleeps until the next wall-clock multiple of IntervalMonitorMs, plus LoggingData's
        /// offset. Example: with a 1000 ms interval and the clock at 350 ms into a second, it waits
        /// 650 ms.
        /// </summary>
        private void WaitNextInterval()
        {
            // Intervals over 5 s wait on the cancellation token, so Stop can end the wait. Shorter
            // intervals use Thread.Sleep, and Stop is seen at the next pass.
            if (this.IntervalMonitorMs > 5000)
            {
                int earlierTime = this.mLoggingData.IntervalOffsetMs;
                // Ticks / 10000 is milliseconds, so the remainder is the time already elapsed in
                // the current interval.
                int waitTime = this.IntervalMonitorMs - (int)(DateTime.Now.Ticks / 10000 % this.IntervalMonitorMs);
                if (waitTime < 0)
                {
                    waitTime = 0;
                }
                mCancelTokenSource.Token.Sleep(earlierTime + waitTime);
            }
            else
            {
                int earlierTime = this.mLoggingData.IntervalOffsetMs;
                int waitTime = this.IntervalMonitorMs - (int)(DateTime.Now.Ticks / 10000 % this.IntervalMonitorMs);
                if (waitTime < 0)
                {
                    waitTime = 0;
                }
                Thread.Sleep(earlierTime + waitTime);
            }
        }

        /// <summary>
        /// Waits whole seconds until the current second is a multiple of the interval. IntervalMs
        /// 1000 does not wait. For 2000–60000, a 10000 interval at second 37 waits 10 - 7 = 3 s,
        /// and at second 40 it waits a full 10 s. Any other interval waits for the next whole
        /// minute, so second 37 waits 23 s. Milliseconds within the current second are not counted.
        /// </summary>
        private void WaitStart()
        {
            DateTime currentTime = DateTime.Now;
            int waitTime = 0;
            if (this.IntervalMs == 1000)
            {
                waitTime = 0;
            }
            else if (this.IntervalMs >= 2000 && this.IntervalMs <= 60000)
            {
                waitTime = ((int)(this.IntervalMs / 1000)) - (int)(currentTime.Second % (this.IntervalMs / 1000));
            }
            else
            {
                waitTime = 60 - (int)(currentTime.Second % 60);
            }

            // Waits over 5 s go through the token so Stop can cut them short.
            if (waitTime > 5)
            {
                mCancelTokenSource.Token.Sleep(waitTime * 1000);
            }
            else
            {
                Thread.Sleep(waitTime * 1000);
            }
        }

        #endregion
    }
}
